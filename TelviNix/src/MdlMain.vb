' Shared helpers for the image editor's forms and drawing code, kept as module-level state and
' free functions. InitApp builds the open-dialog filter strings and moves AppHistoryPath into a
' new random session folder, so it must run once before code reads those fields. Bitmaps become
' file-byte strings and back through one temporary file under AppDataRoot and the fixed file
' number 1, which the settings wrappers also open, so none of these calls may overlap. The
' remaining routines cover rotated-rectangle sizes, point rotation, closed-path smoothing, polygon
' drawing through Cls2010GdiPlusDraw, colour conversion, a fixed-size info-string header with its
' parser, and saving form layout through SaveSetting and GetSetting wrappers that move settings of
' 10240 characters or more into files.
Imports TelviNix.VObj_CMDStructure_MOD
Imports System.Math
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports VBRUN = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing
Imports System.Windows.Forms

Module MdlMain

   Public Const Const_Flatness As Double = 0.01



   Public StamMone As Long

   Public ClsStyles_Counter_For_Debug As Long
   Public ClsPatternTexture_Counter_For_Debug As Long
   Public ClsSurface_Counter_For_Debug As Long

    Public Glbl_StylesPath As String

    Public UseDefultsParmsOnlyForInitStyle As Boolean

    ''' <summary>
    ''' Kept without a leading dot, the same form GetFileExt returns, so the two can be compared
    ''' directly.
    ''' </summary>
    Public Const GradientFileExt As String = "grd"

    '*********************************
    'SaveAndLoadSys Variables
    Public RegKeyBrandUser As String = Application.ProductName()
    ''' <summary>
    ''' Product name plus a fixed suffix, evaluated once when the module initializes.
    ''' </summary>
    Public GlblSavePropertiesKey1 As String = System.Windows.Forms.Application.ProductName & "_SaveKey1"


    'Dirs
    Public AppDataRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & System.Windows.Forms.Application.ProductName & "\AppData"
    ''' <summary>
    ''' Built from AppDataRoot when the module initializes; field initializers run in declaration
    ''' order, so AppDataRoot must stay declared above these path fields.
    ''' </summary>
    Public AppTexturePath As String = AppDataRoot & "\Textures Bitmaps\Misc"
    Public AppPatternPath As String = AppDataRoot & "\Pattern Bitmaps\Misc"
    Public AppFiltersPath As String = AppDataRoot & "\Filters\Misc"
    Public AppCurvesPath As String = AppDataRoot & "\Curves\General"

    ''' <summary>
    ''' Points at the same folder as AppCurvesPath.
    ''' </summary>
    Public AppLayerVectorialCurvesPath As String = AppDataRoot & "\Curves\General"
    ''' <summary>
    ''' Starts as the shared history root; InitApp replaces it with a new Hist_Session_ subfolder
    ''' path, and calling InitApp a second time nests another session folder under the first.
    ''' </summary>
    Public AppHistoryPath As String = AppDataRoot & "\History"

    Public Glbl_AppDefThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Medium

    Public ShapesLibList() As ShapeLibFiled
    ''' <summary>
    ''' Separates the header fields that CreatePPPInfoStrHeader writes and PharsePPP_INFO_STRING
    ''' splits, so it must not occur inside the type or splitter texts or the fields would shift.
    ''' </summary>
    Public Const PPPInfoStrHeaderSplitter As String = "<PPPInfoStrHeaderSplitter>"
    ''' <summary>
    ''' Exact length in characters of every header: the writer pads or cuts to it, and the parser
    ''' reads the body from the next character.
    ''' </summary>
    Public Const PPPInfoStrHeaderSize As Integer = 500


    '***************************
    'New (Not Systematic vars , ment to be reinitilized in each compile ...)

    Public Const AnInch As Double = 14.4

    ''' <summary>
    ''' Created as the module initializes and shared by every caller of this field.
    ''' </summary>
    Public FrmTextOverPathEditor As New DlgTextOverPath


    ''' <summary>
    ''' Semicolon list of wildcard patterns; empty until InitApp runs.
    ''' </summary>
    Public MainPattren As String


    ''' <summary>
    ''' Dialog filter built by InitApp; empty before it runs.
    ''' </summary>
    Public MainPattrenExt1 As String


    Public Glbl_DlgRasterActions_AdvanceMode As Boolean = True
    ''' <summary>
    ''' Copies AppTexturePath's value at initialization; later assignments to AppTexturePath do not
    ''' change this field.
    ''' </summary>
    Public Glbl_DlgRasterActions_TexturePath As String = AppTexturePath


    ''' <summary>
    ''' ClearClipboardAndRelatedData drops this helper together with the system clipboard contents.
    ''' </summary>
    Public Glbl_CopyHelpBuffer As ClsClipboardCopyHelper

    Public BlendModeArrayMap() As Long

    Public Glbl_BlobalColorSamplerActive As Boolean = False


    Public MinImageWiHe As Long = 1 * 1
    Public MaxImageWiHe As Long = 1 * 6000
    ''' <summary>
    ''' Zero until InitApp stores a random value from about 1,000,000,000 to 1,900,000,000; read by
    ''' nuMaxImageWiH and nuSetImageDefPath.
    ''' </summary>
    Private l_SIDnu As Long

    ''' <summary>
    ''' Must run before MainPattren, MainPattrenExt1 or the session history path are read.
    ''' </summary>
    Public Function InitApp()
        'land Sub : Function InitApp()
        'Description : Main sub for initilising app
        'First created : 2003_21_May
        'Last modifed : 2003_21_May
        MainPattren = "*.fpos;*.jpg;*.png;*.gif;*.bmp;*.pcx;*.tif;*.wmf;*.emf;*.ico;*.cur"

        ' Follows the OpenFileDialog.Filter form: a description and its pattern list alternate,
        ' each followed by a pipe, with several patterns in one entry split by semicolons; the
        ' last entry has no closing pipe.
        MainPattrenExt1 = "Graphics formats"
        MainPattrenExt1 &= "|*.fpos;*.jpg;*.jpeg;*.gif;*.png;*.bmp;*.dib;*.rle;*.pcx;*.tif;*.tiff;*.fax;*.wmf;*.emf;*.ico;*.cur;*.avi;*.~!~|"

        MainPattrenExt1 &= ReBrandName & " Image"
        MainPattrenExt1 &= "|*.fpos|"

        MainPattrenExt1 &= "JPEG Image"
        MainPattrenExt1 &= "|*.jpg;*.jpeg;*.~!~|"

        MainPattrenExt1 &= "GIF Image"
        MainPattrenExt1 &= "|*.gif|"

        MainPattrenExt1 &= "Portable Network Graphics (PNG)"
        MainPattrenExt1 &= "|*.png|"


        MainPattrenExt1 &= "TIFF Image"
        MainPattrenExt1 &= "|*.tif;*.tiff;*.fax;*.~!~|"

        MainPattrenExt1 &= "Windows Bitmap (BMP/DIB/RLE)"
        MainPattrenExt1 &= "|*.bmp;*.dib;*.rle;*.~!~|"

        MainPattrenExt1 &= "Windows Icon (ICO)"
        MainPattrenExt1 &= "|*.ico|"

        MainPattrenExt1 &= "Windows Cursor (CUR)"
        MainPattrenExt1 &= "|*.cur|"

        MainPattrenExt1 &= "PaintBrush (PCX)"
        MainPattrenExt1 &= "|*.pcx|"

        MainPattrenExt1 &= "Windows Metafile(WMF)"
        MainPattrenExt1 &= "|*.wmf|"

        MainPattrenExt1 &= "Enhanced Windows Metafile (EMF)"
        MainPattrenExt1 &= "|*.emf|"

        MainPattrenExt1 &= "Video for Windows (AVI)"
        MainPattrenExt1 &= "|*.avi"


        ' Seeds the VB random generator from the system timer, so each start draws different
        ' numbers.
        Randomize()
        ' Rnd(1) returns a value in [0, 1), so after rounding to Long the stored value lies
        ' between 1,000,000,000 and 1,900,000,000.
        l_SIDnu = 1000000000 + 900000000 * Rnd(1)
l0:
        Dim l_ID As Long
        ' Eight-digit candidate from 10,000,000 to 18,999,999; Int drops the fraction before the
        ' offset is added.
        l_ID = 10000000 + Int(9000000 * Rnd(1))

        Dim l_Dir As String
        l_Dir = AppHistoryPath & "\Hist_Session_" & Format(l_ID, "0")
        ' Draws new numbers until no folder of that name exists; the folder itself is not created
        ' here, only its path is kept.
        If FileIO.FileSystem.DirectoryExists(l_Dir) = True Then
            GoTo l0
        Else
            ' Replaces the root with the session folder, so this run's history files go below it.
            AppHistoryPath = l_Dir
        End If
    End Function


    Public Function IsFileExist(ByVal FilePath As String) As Boolean
        IsFileExist = FileIO.FileSystem.FileExists(FilePath)
    End Function

    ''' <summary>
    ''' Clamps into [MinValue, MaxValue]; the Min test runs first, so when Min is above Max a value
    ''' below Min returns Min. Example: 5 within [0, 3] gives 3, and -1 gives 0.
    ''' </summary>
    Public Function LimitValue(ByVal SrcValue As Double, ByVal MinValue As Double, _
                             ByVal MaxValue As Double) As Double

        'Limit a given value between two value as minmol and max value

        'Limit value ...
        If SrcValue < MinValue Then
            LimitValue = MinValue
        ElseIf SrcValue > MaxValue Then
            LimitValue = MaxValue
        Else
            LimitValue = SrcValue
        End If


    End Function

    ''' <summary>
    ''' Unpacks a colour stored with red in the lowest byte, the layout HSLToRGB packs. Example:
    ''' 1193046 (hex 123456) gives Red 86, Green 52 and Blue 18; bytes above the third are dropped
    ''' by the last Mod.
    ''' </summary>
    Public Sub GetRGB(ByVal Clr As Long, ByRef Red As Long, ByRef Green As Long, ByRef Blue As Long)

        'CodeForGetingRGBVals
        Red = Clr Mod 256
        Dim TmpUint As Long
        ' Dividing with / and flooring with Int shifts the next byte down.
        TmpUint = Int(Clr / 256)
        Green = TmpUint Mod 256
        TmpUint = Int(TmpUint / 256)
        Blue = TmpUint Mod 256

    End Sub

    Public Function FindMin(ByVal v1 As Double, ByVal v2 As Double) As Double

        'Return the min value between two values
        If v1 < v2 Then
            FindMin = v1
        Else
            FindMin = v2
        End If

    End Function

    Public Function FindMax(ByVal v1 As Double, ByVal v2 As Double) As Double
        'Return the max value between two values
        If v1 > v2 Then
            FindMax = v1
        Else
            FindMax = v2
        End If

    End Function

    ''' <summary>
    ''' Pins the object with a GCHandle only long enough to read its address, read as 64 or 32 bits
    ''' to match the process width; the handle is freed before the value is returned.
    ''' </summary>
    Public Function VarPtr(ByVal e As Object) As Long
        Dim gch As GCHandle = GCHandle.Alloc(e, GCHandleType.Pinned)
        If Environment.Is64BitProcess = True Then
            VarPtr = gch.AddrOfPinnedObject.ToInt64()
        Else
            VarPtr = gch.AddrOfPinnedObject.ToInt32()
        End If
        gch.Free()
    End Function


    ''' <summary>
    ''' Encodes the bitmap as JPEG into the shared temp file and returns that file's contents as a
    ''' string. Sizes only shrink: each limit above 1 caps its side and rescales the other to keep
    ''' the aspect ratio. Example: 1000x2000 with limits 800 and 600 becomes 800x1600 after the
    ''' width step, then 300x600 after the height step.
    ''' </summary>
    Public Function Get_Bitmap_ImageJpegString(ByRef SrcBitmap As Bitmap, _
                                          Optional ByVal MaxOutW As Long = -1, _
                                         Optional ByVal MaxOutH As Long = -1, _
                                          Optional ByVal JpegQuality As Long = 85) As String
        ' Any failing line ends the call, which then returns Nothing.
        On Error GoTo l0
        ' A Nothing bitmap exits with the default result, Nothing.
        If SrcBitmap Is Nothing = True Then Exit Function

        'Resize image if needeed ...
        Dim l_Bitmap As Bitmap

        'Resize (if wh is set ) ...
        If MaxOutW > 1 Or MaxOutH > 1 Then

            Dim OutW As Long
            Dim OutH As Long

            OutW = SrcBitmap.Width
            OutH = SrcBitmap.Height

            If MaxOutW > 1 And OutW > MaxOutW Then
                ' Assigning the Double product to a Long rounds the scaled side to a whole pixel.
                OutH = (MaxOutW / OutW) * OutH
                OutW = MaxOutW
            End If


            If MaxOutH > 1 And OutH > MaxOutH Then
                OutW = (MaxOutH / OutH) * OutW
                OutH = MaxOutH
            End If

            ' The new bitmap keeps the source pixel format; for an indexed source
            ' Graphics.FromImage throws, and the call returns Nothing through the error handler.
            l_Bitmap = New Bitmap(OutW, OutH, SrcBitmap.PixelFormat)
            Dim g As Graphics = Graphics.FromImage(l_Bitmap)
            g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            g.DrawImage(SrcBitmap, 0, 0, OutW, OutH)
            g.Dispose()
        Else
            l_Bitmap = SrcBitmap
        End If


        'Copy image to a temp file ...
        'Save resized image ...
        Dim TmpFilePath As String

        ' This temp path is shared by Get_Bitmap_ImageJpegString, Get_Bitmap_ImagePNGString and
        ' SetImageFromString. Calls to these must not overlap, or one call reads another call's
        ' bytes.
        ' The full path has the system's separators, which the image codecs need on Mono.
        TmpFilePath = IO.Path.GetFullPath(AppDataRoot & "\~VObjTempBitmapsInfo")

        Dim myImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo
        Dim myEncoder As System.Drawing.Imaging.Encoder
        Dim myEncoderParameters As System.Drawing.Imaging.EncoderParameters

        ' Get an ImageCodecInfo object that represents the JPEG codec.
        myImageCodecInfo = GetEncoder(Imaging.ImageFormat.Jpeg)

        ' Parameter for the Encoder object Quality.
        myEncoder = Imaging.Encoder.Quality

        ' Create an EncoderParameters object. 
        ' An EncoderParameters object has an array of EncoderParameter 
        ' objects. In this case, there is only one
        ' EncoderParameter object in the array. 
        myEncoderParameters = New System.Drawing.Imaging.EncoderParameters(1)

        Dim myEncoderParameter As System.Drawing.Imaging.EncoderParameter
        ' Quality 85 is used when the caller gives none; the value is passed to the encoder as
        ' given, without clamping.
        myEncoderParameter = New EncoderParameter(myEncoder, JpegQuality)
        myEncoderParameters.Param(0) = myEncoderParameter

        ' Save replaces the temp file, so nothing from an earlier call is left in it before it is
        ' read back.
        l_Bitmap.Save(TmpFilePath, myImageCodecInfo, myEncoderParameters)
        ' File number 1 is fixed; the PNG routine, SetImageFromString and the settings wrappers
        ' open the same number, so none of them may hold it open while this runs.
        FileOpen(1, TmpFilePath, OpenMode.Binary)
        ' A string of LOF spaces sizes the buffer so FileGet reads the whole file in one call.
        Dim AllFileString As String = Space(LOF(1))
        FileGet(1, AllFileString)
        FileClose(1)
        ' Only the resized copy is disposed; the caller's bitmap stays with the caller.
        If l_Bitmap IsNot SrcBitmap Then l_Bitmap.Dispose()


        Get_Bitmap_ImageJpegString = AllFileString

        Exit Function
' Closes file 1 in case the failure happened while it was open, so the number is free for the next
' call.
l0:     FileClose(1)
        Get_Bitmap_ImageJpegString = Nothing
    End Function

    ''' <summary>
    ''' Follows the same resize rule and temp-file round trip as Get_Bitmap_ImageJpegString, but
    ''' saves through the standard PNG encoder with its default settings.
    ''' </summary>
    Public Function Get_Bitmap_ImagePNGString(ByRef SrcBitmap As Bitmap, _
                                          Optional ByVal MaxOutW As Long = -1, _
                                         Optional ByVal MaxOutH As Long = -1, _
                                          Optional ByVal CompressImage As Boolean = True) As String

        'land Function : Get_Bitmap_ImagePNGString
        'Description : Create binary string relative to a given bitmap
        'Orgin Lib : MdlPNGImageIO
        'First created : 2004_09_Aug
        'Last modifed : 2004_09_Aug

        On Error GoTo l0

        ' A Nothing bitmap returns Nothing.
        If SrcBitmap Is Nothing = True Then Exit Function

        'Resize image if needeed ...
        Dim l_Bitmap As Bitmap

        'Resize (if wh is set ) ...
        If MaxOutW > 1 Or MaxOutH > 1 Then

            Dim OutW As Long
            Dim OutH As Long

            OutW = SrcBitmap.Width
            OutH = SrcBitmap.Height

            If MaxOutW > 1 And OutW > MaxOutW Then
                OutH = (MaxOutW / OutW) * OutH
                OutW = MaxOutW
            End If


            If MaxOutH > 1 And OutH > MaxOutH Then
                OutW = (MaxOutH / OutH) * OutW
                OutH = MaxOutH
            End If

            l_Bitmap = New Bitmap(OutW, OutH, SrcBitmap.PixelFormat)
            Dim g As Graphics = Graphics.FromImage(l_Bitmap)
            g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            g.DrawImage(SrcBitmap, 0, 0, OutW, OutH)
            g.Dispose()
        Else
            l_Bitmap = SrcBitmap
        End If

        If CompressImage = True Then
            'Compress Image.PNG
        End If

        'Load binary string info ...
        'Copy image to a temp file ...
        'Save resized image ...
        Dim TmpFilePath As String

        ' The full path has the system's separators, which the image codecs need on Mono.
        TmpFilePath = IO.Path.GetFullPath(AppDataRoot & "\~VObjTempBitmapsInfo")

        ' The format-only Save overload picks the PNG encoder and replaces any earlier temp file.
        l_Bitmap.Save(TmpFilePath, Imaging.ImageFormat.Png)
        FileOpen(1, TmpFilePath, OpenMode.Binary)
        Dim AllFileString As String = Space(LOF(1))
        FileGet(1, AllFileString)
        FileClose(1)


        Get_Bitmap_ImagePNGString = AllFileString

        If l_Bitmap IsNot SrcBitmap Then l_Bitmap.Dispose()
        l_Bitmap = Nothing

        Exit Function
' Frees file 1 after a failure so later calls can open it.
l0:     FileClose(1)
        Get_Bitmap_ImagePNGString = Nothing
    End Function

    ''' <summary>
    ''' Reverses the string routines: writes the string to the temp file, loads it as a Bitmap and
    ''' redraws it into a new DesBitmap under the same shrink-only limits. Returns True only after
    ''' DesBitmap has been replaced; after a failure DesBitmap may already be Nothing.
    ''' </summary>
    Public Function SetImageFromString(ByRef DesBitmap As Bitmap, ByVal StringImage_BinaryData As String, _
                                          Optional ByVal MaxOutW As Long = -1, _
                                         Optional ByVal MaxOutH As Long = -1) As Boolean
        'land Function : SetImageFromString
        'Description : Resize and set a bitmap from a run time created png ...
        'Orgin Lib : MdlPNGImageIO
        'Special References: GetImageInfoStringFromBitmap
        'First created : 2004_09_Aug
        'Last modifed : 2004_09_Aug

        On Error GoTo l0

        ' Empty data returns False without touching the temp file or DesBitmap.
        If StringImage_BinaryData = "" Then Exit Function

        SetImageFromString = False

        'Resize image if needeed ...
        Dim l_Bitmap As Bitmap

        'Resize (if wh is set ) ...

        Dim OutW As Long
        Dim OutH As Long

        'Create a tmp bitmap
        Dim TmpFilePath As String

        ' The full path has the system's separators, which the image codecs need on Mono.
        TmpFilePath = IO.Path.GetFullPath(AppDataRoot & "\~VObjTempBitmapsInfo")
        ' The file is deleted first because a Binary-mode FileOpen does not truncate: writing a
        ' shorter string over a longer old file would leave its tail bytes behind.
        If Dir(TmpFilePath) <> "" Then Kill(TmpFilePath)

        FileOpen(1, TmpFilePath, OpenMode.Binary)
        FilePut(1, StringImage_BinaryData)
        FileClose(1)
        ' A Bitmap created from a path keeps that file locked until it is disposed, which is why
        ' l_Bitmap is disposed before any later call deletes the file.
        l_Bitmap = New Bitmap(TmpFilePath)

        OutW = l_Bitmap.Width
        OutH = l_Bitmap.Height

        ' Only shrinks, as in the export routines; with no limit above 1 the copy keeps the
        ' decoded size.
        If MaxOutW > 1 Or MaxOutH > 1 Then
            If MaxOutW > 1 And OutW > MaxOutW = True Then
                OutH = (MaxOutW / OutW) * OutH
                OutW = MaxOutW
            End If


            If MaxOutH > 1 And OutH > MaxOutH = True Then
                OutW = (MaxOutH / OutH) * OutW
                OutH = MaxOutH
            End If

        End If

        DesBitmap = Nothing
        ' Indexed formats, such as a palette GIF, are replaced with 32-bit ARGB because
        ' Graphics.FromImage cannot draw on an indexed bitmap; other formats are kept.
        DesBitmap = New Bitmap(OutW, OutH, If((l_Bitmap.PixelFormat And PixelFormat.Indexed) <> PixelFormat.Undefined, PixelFormat.Format32bppArgb, l_Bitmap.PixelFormat))
        Dim g As Graphics = Graphics.FromImage(DesBitmap)
        g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        g.DrawImage(l_Bitmap, 0, 0, OutW, OutH)
        g.Dispose()

        ' Releases the lock on the temp file.
        l_Bitmap.Dispose()

        SetImageFromString = True

        Exit Function
l0:     FileClose(1)
        ' Disposes a loaded bitmap so a failure does not leave the temp file locked.
        If l_Bitmap IsNot Nothing Then l_Bitmap.Dispose()
        SetImageFromString = False
    End Function

    ''' <summary>
    ''' Scans the codec list from GetImageDecoders for the entry whose FormatID equals the format's
    ''' Guid and returns Nothing when none matches; a Nothing codec makes the later Save fail into
    ''' the caller's error path.
    ''' </summary>
    Private Function GetEncoder(ByVal format As ImageFormat) As Imaging.ImageCodecInfo

        Dim codecs As Imaging.ImageCodecInfo() = Imaging.ImageCodecInfo.GetImageDecoders()

        Dim codec As Imaging.ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next codec
        Return Nothing

    End Function


    ''' <summary>
    ''' Text after the last dot, lowercased; a name without a dot returns Nothing. Example:
    ''' 'Photo.Final.JPG' gives 'jpg'.
    ''' </summary>
    Public Function GetFileExt(ByVal filename As String) As String
        Dim DotLoc As Long
        DotLoc = InStrRev(filename, ".")
        If DotLoc > 0 Then GetFileExt = LCase(Mid(filename, DotLoc + 1))
    End Function

    ''' <summary>
    ''' Text after the last backslash; a path with no backslash, or an empty one, returns Nothing
    ''' rather than the input. Example: 'C:\img\a.png' gives 'a.png'.
    ''' </summary>
    Public Function GetFileName(ByVal lPath As String) As String
        Dim DotLoc As Long
        If lPath <> "" Then DotLoc = InStrRev(lPath, "\")
        If DotLoc > 0 Then GetFileName = Mid(lPath, DotLoc + 1)
    End Function

    ''' <summary>
    ''' Keeps the trailing backslash: 'C:\img\a.png' gives 'C:\img\'. A path with no backslash
    ''' returns Nothing.
    ''' </summary>
    Public Function GetFileDir(ByVal lPath As String) As String
        Dim DotLoc As Long
        DotLoc = InStrRev(lPath, "\")
        If DotLoc > 0 Then GetFileDir = Mid(lPath, 1, DotLoc)
    End Function

    ''' <summary>
    ''' Any extension not listed, including bmp and a missing one, maps to Bmp.
    ''' </summary>
    Public Function GetImageFormatFromFileExtension(ByVal FilePath As String) As ImageFormat
        Dim l_Ext As String = LCase(GetFileExt(FilePath))

        Select Case l_Ext
            Case "jpeg", "jpg"
                GetImageFormatFromFileExtension = ImageFormat.Jpeg
            Case "emf"
                GetImageFormatFromFileExtension = ImageFormat.Emf
            Case "gif"
                GetImageFormatFromFileExtension = ImageFormat.Gif
            Case "icon", "ico"
                GetImageFormatFromFileExtension = ImageFormat.Icon
            Case "png"
                GetImageFormatFromFileExtension = ImageFormat.Png
            Case "tiff", "tif"
                GetImageFormatFromFileExtension = ImageFormat.Tiff
            Case "wmf"
                GetImageFormatFromFileExtension = ImageFormat.Wmf
            Case Else
                GetImageFormatFromFileExtension = ImageFormat.Bmp
        End Select
    End Function

    ''' <summary>
    ''' A name without a dot gives an empty lowercased extension and so returns False.
    ''' </summary>
    Public Function IsPPPFileType(ByVal l_FilePath As String) As Boolean
        'land Function : IsPPPFileType
        'Description : Return true if this is a pos file ...
        'Special References: GetFileExt
        'First created : 2005_31_Jan
        'Last modifed : 2005_31_Jan
        If LCase(GetFileExt(l_FilePath)) = LCase("fpos") Then
            IsPPPFileType = True
        Else
            IsPPPFileType = False
        End If
    End Function
    ''' <summary>
    ''' Bounding box of a W by H rectangle rotated by AngleDeg: width W cos a + H sin a and height W
    ''' sin a + H cos a, after the angle has been folded into 0 to 90. Example: 100x50 at 30 degrees
    ''' gives about 111.6 x 93.3.
    ''' </summary>
    Public Sub GetOuterBlockRectWH(ByVal InnerRectW As Double, ByVal InnerRectH As Double, ByVal AngleDeg As Double, _
                   ByRef OutterRectW As Double, ByRef OutterRectH As Double)
        '******************
        'Caculate For a given square with a Sqr w and h an angle for rotation (and not shown value of square)
        'What is the out line Ractangle w and h that contaim this square ...
        '******************

        'IS IT A SIMPLE 0,90,180,270 ???
        Dim l_bNewAngleDeg As Double = AngleDeg Mod 360
        ' Exact multiples of 90 skip the trigonometry: a half turn keeps the sizes and a quarter
        ' turn swaps them. Mod on a Double keeps the sign of the angle, which is why negative
        ' values are listed.
        Select Case l_bNewAngleDeg
            Case 0.0#, 180.0#, 360.0#, -180.0#, -360.0#
                OutterRectW = InnerRectW : OutterRectH = InnerRectH
                Exit Sub
            Case 90.0#, 270.0#, -90.0#, -270.0#
                OutterRectW = InnerRectH : OutterRectH = InnerRectW
                Exit Sub
        End Select
        '****************************
        Dim l_Ang As Double
        ' Brings the angle into [0, 360) by removing whole turns; Int floors, so -30 becomes 330.
        l_Ang = AngleDeg - Int(AngleDeg / 360) * 360
        If l_Ang < 0 Then l_Ang = 360 - l_Ang

        Dim l_Ang2 As Double
        ' Position inside the current 45-degree step: 45 gives 0 and 44.5 gives 44.5.
        l_Ang2 = l_Ang - Int(l_Ang / 45) * 45

        ' Angles within one degree above a multiple of 45 are raised by 0.8 and those within one
        ' degree below are lowered by 0.8, unless the angle is an exact multiple of 90. Example:
        ' 45 becomes 45.8 and 44.5 becomes 43.7.
        If (l_Ang2 >= 0 And l_Ang2 < 1) Or (l_Ang2 >= 45 And l_Ang2 < 46) Then
            If Int(l_Ang / 90) <> l_Ang / 90 Then
                l_Ang = l_Ang + 0.8
            End If
        ElseIf (l_Ang2 < 0 And l_Ang2 > -1) Or (l_Ang2 < 45 And l_Ang2 > 44) Then
            If Int(l_Ang / 90) <> l_Ang / 90 Then
                l_Ang = l_Ang - 0.8
            End If
        Else
            l_Ang = l_Ang
        End If

        ' Folds by symmetry into the first quadrant, since these angle pairs give the same
        ' bounding box: 120 becomes 60, 200 becomes 20 and 300 becomes 60.
        Select Case l_Ang
            Case 0 To 89
            Case 90 To 179 : l_Ang = 180 - l_Ang
            Case 180 To 269 : l_Ang = l_Ang - 180
            Case 270 To 359 : l_Ang = 360 - l_Ang
        End Select

        Dim TmpAngleRad As Double = Math.PI * l_Ang / 180.0#

        OutterRectW = InnerRectW * Cos(TmpAngleRad) + InnerRectH * Sin(TmpAngleRad)
        OutterRectH = InnerRectW * Sin(TmpAngleRad) + InnerRectH * Cos(TmpAngleRad)


    End Sub
    ''' <summary>
    ''' Inverse of GetOuterBlockRectWH: solves W = w cos a + h sin a and H = w sin a + h cos a for w
    ''' and h, dividing by sin squared minus cos squared. Example: 111.6 x 93.3 at 30 degrees gives
    ''' back about 100 x 50.
    ''' </summary>
    Public Sub GetInnerBlockRectWH(ByVal OutterRectW As Double, ByVal OutterRectH As Double, ByVal AngleDeg As Double, _
    ByRef InnerRectW As Double, ByRef InnerRectH As Double)
        '
        '******************
        'Caculate For a given Ractangle with a w and h (and an angle for rotation)
        'What is the new inner w and h that is fulling a curent ractangle w and q ...
        '******************

        Dim TmpAngle As Double
        If TmpAngle Mod 45 = 0 Then
            TmpAngle = TmpAngle + 1
        End If

        Dim l_Ang2 As Double
        '****************************
        Dim l_Ang As Double
        l_Ang = AngleDeg - Int(AngleDeg / 360) * 360
        If l_Ang < 0 Then l_Ang = 360 - l_Ang

        l_Ang2 = l_Ang - Int(l_Ang / 45) * 45

        ' Same one-degree nudge as GetOuterBlockRectWH but with no exception for multiples of 90,
        ' so 0 becomes 0.8. At exactly 45 degrees the divisor below is zero, and the nudge moves
        ' the angle off that point.
        If (l_Ang2 >= 0 And l_Ang2 < 1) Or (l_Ang2 >= 45 And l_Ang2 < 46) Then
            l_Ang = l_Ang + 0.8
        ElseIf (l_Ang2 < 0 And l_Ang2 > -1) Or (l_Ang2 < 45 And l_Ang2 > 44) Then
            l_Ang = l_Ang - 0.8
        Else
            l_Ang = l_Ang
        End If

        Select Case l_Ang
            Case 0 To 89
            Case 90 To 179 : l_Ang = 180 - l_Ang
            Case 180 To 269 : l_Ang = l_Ang - 180
            Case 270 To 359 : l_Ang = 360 - l_Ang
        End Select

        Dim TmpAngleRad As Double = Math.PI * l_Ang / 180.0#

        ' At 30 degrees cos squared minus sin squared is 0.5, so the example gives w = (111.6 x
        ' 0.866 - 93.3 x 0.5) / 0.5 = 100.
        InnerRectW = -(Math.Cos(TmpAngleRad) * OutterRectW - Math.Sin(TmpAngleRad) * OutterRectH) / (Math.Pow(Math.Sin(TmpAngleRad), 2) - Math.Pow(Math.Cos(TmpAngleRad), 2))
        InnerRectH = (Math.Sin(TmpAngleRad) * OutterRectW - Math.Cos(TmpAngleRad) * OutterRectH) / (Math.Pow(Math.Sin(TmpAngleRad), 2) - Math.Pow(Math.Cos(TmpAngleRad), 2))

    End Sub


    ''' <summary>
    ''' Looks for a rectangle at AngleDeg whose sides each reach at least half of a shrinking outer
    ''' box. It starts from GetInnerBlockRectWH on the full size scaled to 99 percent; each failed
    ''' test trims the longer outer side by 5 percent and recomputes, and the 100th pass falls back
    ''' to a square of the shorter source side. Sizes from later passes are returned without the 99
    ''' percent scale.
    ''' </summary>
    Public Sub GetOptimizedCropForAngleRect(ByVal SrcOutW As Double, ByVal SrcOutH As Double, _
ByVal AngleDeg As Double, ByRef InW As Double, ByRef InH As Double)

        'Crop a drawing that has a background bmp with an angle 
        'when an angle is given for this background image ...
        Dim I As Integer
        Dim TeshhoryPrecent As Double
        Dim MaxIter As Integer

        Dim TmpOutMaxW As Double
        Dim TmpOutMaxH As Double
        TmpOutMaxW = SrcOutW
        TmpOutMaxH = SrcOutH
        GetInnerBlockRectWH(TmpOutMaxW, TmpOutMaxH, AngleDeg, InW, InH)

        InW = 0.99 * InW
        InH = 0.99 * InH

        TeshhoryPrecent = 0.5
        MaxIter = 100

        For I = 1 To MaxIter
            ' The test compares with the current outer box, not the original source size.
            If InW >= TeshhoryPrecent * TmpOutMaxW And InH >= TeshhoryPrecent * TmpOutMaxH Then
                Exit For
            End If
            If I = MaxIter Then
                TmpOutMaxW = FindMin(SrcOutW, SrcOutH)
                TmpOutMaxH = TmpOutMaxW
            Else
                If TmpOutMaxW > TmpOutMaxH Then
                    TmpOutMaxW = 0.95 * TmpOutMaxW
                Else
                    TmpOutMaxH = 0.95 * TmpOutMaxH
                End If
            End If
            GetInnerBlockRectWH(TmpOutMaxW, TmpOutMaxH, AngleDeg, InW, InH)


        Next


    End Sub

    ''' <summary>
    ''' Draws a shape scaled into the box (x1,y1)-(x2,y2) on TmpBitmap through Cls2010GdiPlusDraw
    ''' and returns the scaled path string. The shape comes as a comma string, either given or built
    ''' from RelativePath by ConvPathToHQGdiPPathString, or else as RelativePath points. Coordinates
    ''' are scaled by box span over path extent and offset by the box origin, optionally centred,
    ''' and then the rotation and flip transform is set before drawing.
    ''' </summary>
    Public Function DrawCustomPolygonByPathGDIPlus(ByRef TmpBitmap As Bitmap, ByRef RelativePath() As POINTAPI, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, _
                                         Optional ByVal Filled As Boolean = True, Optional ByVal FillColor As Color = Nothing, _
                                         Optional ByVal OutLined As Boolean = True, Optional ByVal OutlineDrawWidth As Long = 5, _
                                           Optional ByVal OutlineColor As Color = Nothing, Optional ByVal UsePathZeroProportion As Boolean = False, Optional ByVal AntiAlias As Boolean = False, Optional ByVal CustomWHProp As Double = 0, _
                                           Optional ByVal AutoDilul As Boolean = True, Optional ByVal l_Alignement As Drawing2D.PenAlignment = PenAlignment.Inset, Optional ByVal l_HQGdiPShapePathStr As String = "", Optional ByVal l_OutLineDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid, Optional ByVal OutlineOpacity As Long = -1, Optional ByVal FillOpacity As Long = -1, Optional ByVal l_SpecialFillBrush As Brush = Nothing, Optional ByVal l_GradientMergeOutlineAndIneerFillPrecents As Long = 0, Optional ByVal RotateAngle As Single = 0, Optional ByVal SetFlipAndRotateCustomAxisToCenterOfBitmap As Boolean = False, Optional ByVal l_OutlineDashCap As DashCap = DashCap.Flat, Optional ByVal GetOutputBitmapSizeForm_Bitmap As Boolean = False, Optional ByVal l_OutlineJoinMode As LineJoin = LineJoin.Miter) As String


        'Important: if (h=1,w=1) then return 0 ... 

        'Drawing ... (1 , 1 is not drawning ..)

        If OutlineColor = Nothing Then OutlineColor = Color.Black
        ' Comparing with Nothing tests for an empty Color, so the outline and fill colours fall
        ' back to black when the caller gives none.
        If FillColor = Nothing Then FillColor = Color.Black


        ' -1 keeps the colour's own alpha; any other value replaces it, and Color.FromArgb accepts
        ' only 0 to 255.
        If OutlineOpacity <> -1 Then
            OutlineColor = Color.FromArgb(OutlineOpacity, OutlineColor)
        End If
        If FillOpacity <> -1 Then
            FillColor = Color.FromArgb(FillOpacity, FillColor)
        End If

        'ensure w and h is at least 1 pixel (if drawning is not possible than out put is not generated and zro is returned)
        'And Alighn parms to min and max paramters ... 
        If Abs((x2 - x1)) < 1 Then x2 = x1 + 1
        ' Widens a zero span to one pixel so TmpW / TmpH below has a non-zero divisor; the
        ' direction of a reversed box is kept here.
        If Abs((y2 - y1)) < 1 Then y2 = y1 + 1

        Dim xMin1 As Long
        Dim yMin1 As Long
        Dim xMax1 As Long
        Dim yMax1 As Long
        xMin1 = x1
        yMin1 = y1
        xMax1 = x2
        yMax1 = y2
        Dim Flip_X_Axis As Boolean = False
        Dim Flip_Y_Axis As Boolean = False

        ' A path string is built from RelativePath only when the caller gives none; if that also
        ' yields nothing, the point-array branches below are used.
        If l_HQGdiPShapePathStr = "" Then l_HQGdiPShapePathStr = ConvPathToHQGdiPPathString(RelativePath)
        If l_HQGdiPShapePathStr <> "" Then


            Dim TmpCrLong As Long
            ' Orders the corners so x1 is at most x2 and y1 at most y2 and records each swap as a
            ' flip for the drawing transform. Only the path-string case does this; the point case
            ' keeps the order given.
            If x1 > x2 Then
                TmpCrLong = x1
                x1 = x2
                x2 = TmpCrLong
                Flip_X_Axis = True
            End If
            If y1 > y2 Then
                TmpCrLong = y1
                y1 = y2
                y2 = TmpCrLong
                Flip_Y_Axis = True
            End If

        End If

        'Get Cordention...
        Dim InW As Long
        Dim InH As Long

        'Calculating with and h ....
        InW = Math.Abs(x2 - x1) + 1
        ' InW and InH count pixels including both ends, so a span from 10 to 20 is 11 wide, while
        ' TmpW and TmpH below are the plain differences used for scaling.
        InH = Math.Abs(y2 - y1) + 1


        Dim TmpW As Long
        Dim TmpH As Long
        TmpW = Math.Abs(x2 - x1)
        TmpH = Math.Abs(y2 - y1)

        If TmpW = 0 Or TmpH = 0 Then
            'cannot draw path ...
        Else

            Dim TmpProp As Double
            TmpProp = TmpW / TmpH

            'Path Reprsent by OwnMethod
            'We want to make a pixel prefect polygon for our path ...

            'Starting with finding max w and h for background form path ...
            Dim PathW As Long
            Dim PathH As Long
            PathW = 0
            PathH = 0

            Dim I As Long

            Dim AbsPath() As POINTAPI
            Dim XY2MaxValuesW As Object
            ' PathW and PathH become the path's extent: in the point case the largest X and Y from
            ' index 1 on, because index 0 holds proportions rather than a point; in the string
            ' case fields 3 and 4.
            If l_HQGdiPShapePathStr = "" Then
                ReDim AbsPath(UBound(RelativePath))
                'Find biggest w
                For I = 1 To UBound(RelativePath)
                    If RelativePath(I).x > PathW Then
                        PathW = RelativePath(I).x
                    End If
                    If RelativePath(I).Y > PathH Then
                        PathH = RelativePath(I).Y
                    End If
                Next
            Else
                XY2MaxValuesW = Split(l_HQGdiPShapePathStr, ",")
                If CLng(XY2MaxValuesW(3)) > PathW Then
                    PathW = XY2MaxValuesW(3)
                End If
                If CLng(XY2MaxValuesW(4)) > PathH Then
                    PathH = XY2MaxValuesW(4)
                End If
            End If


            ' Scales the extent by the stored proportions: the point case multiplies the width by
            ' element 0's Y and the height by its X, the string case uses fields 0 and 1.
            If UsePathZeroProportion = True Then
                If l_HQGdiPShapePathStr = "" Then
                    PathW = PathW * RelativePath(0).Y
                    PathH = PathH * RelativePath(0).x
                Else
                    PathW = PathW * XY2MaxValuesW(0)
                    PathH = PathH * XY2MaxValuesW(1)
                End If
            End If

            ' Divides only the height extent, so a CustomWHProp of 2 halves PathH and the shape is
            ' drawn twice as tall within the box.
            If CustomWHProp > 0 Then
                PathW = PathW
                PathH = PathH / CustomWHProp
            End If

            'Get relative number for path calibration...
            Dim MinX As Long
            Dim MinY As Long
            Dim MaxX As Long
            Dim MaxY As Long
            MinX = 0
            MinY = 0
            MaxX = 0
            MaxY = 0
            If l_HQGdiPShapePathStr = "" Then
                For I = 1 To UBound(RelativePath)
                    ' Maps each point into the box: with a span of 200 over an extent of 100 and
                    ' origin 10, X 50 becomes 110.
                    AbsPath(I).x = (TmpW / PathW) * RelativePath(I).x + x1
                    AbsPath(I).Y = (TmpH / PathH) * RelativePath(I).Y + y1

                    If AbsPath(I).x > MaxX Then MaxX = AbsPath(I).x
                    If AbsPath(I).Y > MaxY Then MaxY = AbsPath(I).Y

                Next
            Else
                Dim TmpLngStr As String
                Dim TmpLabStr As String
                ' From field 3 on, each numeric pair is scaled and offset by the box origin, and
                ' the loop then skips the pair's second member. A token of a number followed by d
                ' is scaled without the offset, and the token after it is read the same way.
                ' Example: fields 3 and 4 of 100 and 50 with box (10,20)-(210,120) become 210 and
                ' 120, and a pair 50,25 becomes 110,70.
                For I = 3 To UBound(XY2MaxValuesW)

                    If IsNumeric(XY2MaxValuesW(I)) = True Then
                        XY2MaxValuesW(I) = (TmpW / PathW) * XY2MaxValuesW(I) + x1
                        XY2MaxValuesW(I + 1) = (TmpH / PathH) * XY2MaxValuesW(I + 1) + y1
                        I = I + 1
                    ElseIf Len(XY2MaxValuesW(I)) > 1 Then

                        TmpLngStr = Mid(XY2MaxValuesW(I), 1, Len(XY2MaxValuesW(I)) - 1)
                        TmpLabStr = Mid(XY2MaxValuesW(I), Len(XY2MaxValuesW(I)), 1)
                        If IsNumeric(TmpLngStr) = True And TmpLabStr = "d" Then
                            XY2MaxValuesW(I) = (TmpW / PathW) * Val(TmpLngStr) & "d"
                            TmpLngStr = Mid(XY2MaxValuesW(I + 1), 1, Len(XY2MaxValuesW(I + 1)) - 1)
                            XY2MaxValuesW(I + 1) = (TmpH / PathH) * Val(TmpLngStr) & "d"
                            I = I + 1
                        End If
                    End If
                Next
                ' After scaling, fields 3 and 4 hold the box's far corner, which the centring step
                ' uses as the maximum.
                MaxX = XY2MaxValuesW(3)
                MaxY = XY2MaxValuesW(4)
            End If

            ' Centres the shape: each point moves by half the gap between the box size and the
            ' maximum coordinate, less the box origin. The string branch starts at field 6,
            ' leaving fields 0 to 5 unchanged.
            If UsePathZeroProportion = True Then

                If l_HQGdiPShapePathStr = "" Then
                    For I = 1 To UBound(RelativePath)
                        AbsPath(I).x = AbsPath(I).x + CLng((InW - MaxX) / 2) - x1
                        AbsPath(I).Y = AbsPath(I).Y + CLng((InH - MaxY) / 2) - y1
                    Next
                Else
                    For I = 6 To UBound(XY2MaxValuesW)
                        If IsNumeric(XY2MaxValuesW(I)) = True Then
                            XY2MaxValuesW(I) = XY2MaxValuesW(I) + CLng((InW - MaxX) / 2) - x1
                            XY2MaxValuesW(I + 1) = XY2MaxValuesW(I + 1) + CLng((InH - MaxY) / 2) - y1
                            I = I + 1
                        End If
                    Next
                End If


            End If


            Dim TmpGdiPImage As New Cls2010GdiPlusDraw

            TmpGdiPImage.SetImageBitmap(TmpBitmap)

            'SmoothMode
            If AntiAlias = True Then TmpGdiPImage.SmoothMode() = SmoothingMode.AntiAlias

            ' A flip from the corner swap needs the transform even when there is no rotation.
            If RotateAngle <> 0 Or Flip_X_Axis = True Or Flip_Y_Axis = True Then

                ' By default the transform turns and flips about the box itself.
                If SetFlipAndRotateCustomAxisToCenterOfBitmap = False Then
                    TmpGdiPImage.RotateFlipOnCustomAxis(x1, y1, x2, y2, RotateAngle, Flip_X_Axis, Flip_Y_Axis)

                Else

                    'SetFlipAndRotateCustomAxisToCenterOfBitmap=true

                    'Make center of image as the ractangle center 
                    'Count an ractangle for out line shape with an 
                    'angle of rotation...
                    Dim ShapeCenterX As Double
                    Dim ShapeCenterY As Double
                    'Make center of final bitmap as center ...

                    Dim RectWPreB As Double
                    Dim RectHPreB As Double

                    'Do that with any angel ...
                    If (RotateAngle <> 0 And RotateAngle <> 360) Then GetOuterBlockRectWH(InW, InH, RotateAngle, RectWPreB, RectHPreB) Else RectWPreB = InW : RectHPreB = InH
                    ShapeCenterX = x1 + InW / 2
                    ShapeCenterY = y1 + InH / 2

                    Dim OutlineRectX1 As Double
                    Dim OutlineRectY1 As Double

                    OutlineRectX1 = ShapeCenterX - RectWPreB / 2
                    OutlineRectY1 = ShapeCenterY - RectHPreB / 2

                    TmpGdiPImage.RotateFlipOnCustomAxis(0, 0, RectWPreB - 1, RectHPreB - 1, RotateAngle, Flip_X_Axis, Flip_Y_Axis)

                    'Mak my rectangle top left corner to axis rotation ...
                    TmpGdiPImage.GraphicsTranslateTransform(-OutlineRectX1, -OutlineRectY1)


                End If


            End If

            '******************************************

            'Save pixel value LNG ... (base on the original rectangle)
            Dim TmpStr As String
            If l_HQGdiPShapePathStr = "" Then
                'Draw polygon GDIP
                Dim TmpPointsStr As String
                TmpPointsStr = ConvPathToString(AbsPath, 1)
                TmpGdiPImage.DrawPolygonFormSimplePointsString(0, 0, TmpPointsStr, OutlineDrawWidth, OutlineColor, FillColor, OutLined, Filled, l_Alignement, l_OutLineDashStyle, l_SpecialFillBrush, l_GradientMergeOutlineAndIneerFillPrecents)
            Else
                ' Rebuilds the comma string, rounding numeric fields to whole pixels and keeping
                ' other tokens, such as d-suffixed ones, as they are.
                For I = 0 To UBound(XY2MaxValuesW)
                    If IsNumeric(XY2MaxValuesW(I)) = True Then

                        TmpStr = TmpStr & CLng(XY2MaxValuesW(I)) & ","
                    Else
                        TmpStr = TmpStr & XY2MaxValuesW(I) & ","
                    End If
                Next
                ' Drops the trailing comma left by the loop.
                TmpStr = Mid(TmpStr, 1, Len(TmpStr) - 1)
                TmpGdiPImage.DrawShapeFromAbsolutePath(TmpStr, OutlineDrawWidth, OutlineColor, FillColor, OutLined, Filled, l_Alignement, l_OutLineDashStyle, l_SpecialFillBrush, l_GradientMergeOutlineAndIneerFillPrecents, l_OutlineDashCap, l_OutlineJoinMode)

            End If


            TmpGdiPImage = Nothing

            ' Returns the scaled path string in the string case; in the point case TmpStr was
            ' never assigned, so the result is Nothing.
            DrawCustomPolygonByPathGDIPlus = TmpStr

        End If


    End Function

    ''' <summary>
    ''' Angle of the vector (tx, ty) in degrees, from 0 up to under 360, counted anticlockwise as
    ''' seen on screen: ty is negated because screen Y grows downward. Example: (1,-1) gives 45,
    ''' (-1,1) gives 225, (0,5) gives 270 and (0,0) gives 90.
    ''' </summary>
    Public Function FindAngleDeg(ByVal tx As Long, ByVal ty As Long) As Double

        'Find Angle Deg
        ty = -ty
        Dim TmpAngle As Double

        ' The axes are handled first so the Atan below never divides by zero; tx = 0 starts at 90,
        ' and the quadrant step below turns a downward vector into 270.
        If tx = 0 Then
            TmpAngle = 90
        ElseIf ty = 0 Then
            If tx > 0 Then
                TmpAngle = 0
            Else
                TmpAngle = 180
            End If
        Else
            ' Atan of the absolute ratio gives the reference angle in 0 to 90, which the quadrant
            ' steps then place.
            TmpAngle = (Math.Atan(Math.Abs((ty) / (tx))) * 180 / Math.PI)
        End If

        '2
        If tx < 0 And ty > 0 Then
            TmpAngle = 180 - TmpAngle
        End If

        '3
        If tx < 0 And ty < 0 Then
            TmpAngle = 180 + TmpAngle
        End If

        '4
        If tx >= 0 And ty < 0 Then
            TmpAngle = 360 - TmpAngle
        End If

        FindAngleDeg = TmpAngle

    End Function

    ''' <summary>
    ''' Integer form of RotateSinglePointDBL: assigning the Double results to Long rounds them, with
    ''' halves going to the even number.
    ''' </summary>
    Public Sub RotateSinglePoint(ByVal xAxis As Double, ByVal yAxis As Double, _
                                 ByVal xPointIn As Double, ByVal yPointIn As Double, _
                                 ByVal AngDeg As Double, ByRef xPointOut As Long, ByRef yPointOut As Long, _
                                 Optional ByVal CircleRadiusExpand As Long = 0, _
                                 Optional ByVal InvertRotateOrder As Boolean = False)

        'Rotate a single point for a given angel in deg ...
        'This sub its a litle expansive ...

        Dim TmpX As Double
        Dim TmpY As Double
        RotateSinglePointDBL(xAxis, yAxis, xPointIn, _
                             yPointIn, AngDeg, TmpX, TmpY, CircleRadiusExpand, _
                             InvertRotateOrder)
        TmpY = TmpY

        TmpX = TmpX
        xPointOut = TmpX
        yPointOut = TmpY

    End Sub

    ''' <summary>
    ''' Rotates a point about (xAxis, yAxis) by AngDeg, anticlockwise as seen on screen: Y is
    ''' negated into maths orientation, the standard rotation is applied and Y is negated back.
    ''' Example: axis (0,0), point (10,0) and 90 degrees give (0,-10), straight up on screen. Angles
    ''' that are whole turns return the point unchanged.
    ''' </summary>
    Public Sub RotateSinglePointDBL(ByVal xAxis As Double, ByVal yAxis As Double, _
                                 ByVal xPointIn As Double, ByVal yPointIn As Double, _
                                 ByVal AngDeg As Double, ByRef xPointOut As Double, ByRef yPointOut As Double, _
                                 Optional ByVal CircleRadiusExpand As Long = 0, _
                                 Optional ByVal InvertRotateOrder As Boolean = False)
        ' v2010

        If AngDeg Mod 360 <> 0 Then


            ' 360 minus AngDeg turns the same amount the other way, clockwise on screen.
            If InvertRotateOrder = True Then
                AngDeg = 360 - AngDeg
            End If

            Dim l_Ang As Double = Math.PI * AngDeg / 180.0#
            Dim l_X As Double = xPointIn - xAxis

            Dim l_Y As Double = -(yPointIn - yAxis)

            Dim l_RotatedX As Double



            l_RotatedX = l_X * Math.Cos(l_Ang) - l_Y * Math.Sin(l_Ang)

            Dim l_RotatedY As Double

            l_RotatedY = l_X * Math.Sin(l_Ang) + l_Y * Math.Cos(l_Ang)

            xPointOut = l_RotatedX + xAxis
            yPointOut = yAxis - l_RotatedY

        Else
            xPointOut = xPointIn : yPointOut = yPointIn
        End If

    End Sub

    ''' <summary>
    ''' Polar form of the rotation: distance from the axis plus CircleRadiusExpand, the vector's
    ''' angle from FindAngleDeg plus AngDeg, then back to Cartesian and rounded with CLng. For whole
    ''' turns the point only moves right by CircleRadiusExpand.
    ''' </summary>
    Public Sub RotateSinglePoint_Old(ByVal xAxis As Double, ByVal yAxis As Double, _
                                 ByVal xPointIn As Double, ByVal yPointIn As Double, _
                                 ByVal AngDeg As Double, ByRef xPointOut As Long, ByRef yPointOut As Long, _
                                 Optional ByVal CircleRadiusExpand As Long = 0)

        'Rotate a single point for a given angel in deg ...
        'This sub its a litle expansive ...
        '
        If AngDeg Mod 360 <> 0 Then
            'Invert Y and x value for calc ...

            Dim MagnityFactor As Double
            Dim TmpAngle As Double
            Dim TmpAngleRad As Double
            Dim RqX As Double
            Dim RqY As Double

            'CircleRadiusExpand
            'Retun p1 Or P0 = yAxis, xAxis
            MagnityFactor = Math.Sqrt((xPointIn - xAxis) ^ 2 + (yPointIn - yAxis) ^ 2) + CircleRadiusExpand
            TmpAngle = FindAngleDeg(xPointIn - xAxis, yPointIn - yAxis)


            TmpAngleRad = Math.PI * (TmpAngle / 180.0#)


            RqX = xAxis + MagnityFactor * Math.Cos(TmpAngleRad + Math.PI * AngDeg / 180.0#)
            RqY = yAxis + MagnityFactor * Math.Sin(TmpAngleRad + Math.PI * AngDeg / 180.0#)

            xPointOut = CLng(RqX)
            yPointOut = CLng(RqY)

        Else
            xPointOut = xPointIn + CircleRadiusExpand : yPointOut = yPointIn
        End If

    End Sub


    ''' <summary>
    ''' Double form of RotateSinglePoint_Old; InvertRotateOrder mirrors the starting angle, 360
    ''' minus it, before AngDeg is added, rather than reversing AngDeg.
    ''' </summary>
    Public Sub RotateSinglePointDBL_Old1(ByVal xAxis As Double, ByVal yAxis As Double, _
                                 ByVal xPointIn As Double, ByVal yPointIn As Double, _
                                 ByVal AngDeg As Double, ByRef xPointOut As Double, ByRef yPointOut As Double, _
                                 Optional ByVal CircleRadiusExpand As Long = 0, _
                                 Optional ByVal InvertRotateOrder As Boolean = False)

        'Rotate a single point for a given angel in deg ...
        'This sub its a litle expansive ...

        If AngDeg Mod 360 <> 0 Then
            'Invert Y and x value for calc ...

            Dim MagnityFactor As Double
            Dim TmpAngle As Double
            Dim TmpAngleRad As Double
            Dim RqX As Double
            Dim RqY As Double

            'CircleRadiusExpand
            'Retun p1 Or P0 = yAxis, xAxis
            MagnityFactor = Math.Sqrt((xPointIn - xAxis) ^ 2 + (yPointIn - yAxis) ^ 2) + CircleRadiusExpand
            TmpAngle = FindAngleDeg(xPointIn - xAxis, yPointIn - yAxis)
            If InvertRotateOrder = True Then
                TmpAngle = 360 - TmpAngle
            End If

            TmpAngleRad = Math.PI * (TmpAngle / 180.0#)


            RqX = xAxis + MagnityFactor * Math.Cos(TmpAngleRad + Math.PI * AngDeg / 180.0#)
            RqY = yAxis + MagnityFactor * Math.Sin(TmpAngleRad + Math.PI * AngDeg / 180.0#)

            xPointOut = RqX
            yPointOut = RqY

        Else
            xPointOut = xPointIn + CircleRadiusExpand : yPointOut = yPointIn
        End If

    End Sub


    ''' <summary>
    ''' Moving average over a closed path: each of the first NumOfActivePoints points becomes the
    ''' mean of FilterSize neighbours, wrapping past both ends. The padded copy Zatpak is read while
    ''' VectorArray is written, so points already smoothed do not feed later ones. NumOfActivePoints
    ''' must be at least FilterSize or the wrap indices leave the array.
    ''' </summary>
    Public Sub Smooth2DVectorArray(ByRef VectorArray() As System.Drawing.PointF, ByVal NumOfActivePoints As Long, _
    Optional ByVal FilterSize As Long = 3)
        Dim Zatpak() As System.Drawing.PointF

        ReDim Zatpak(0 To 2 * FilterSize + NumOfActivePoints)
        '
        Dim I As Long
        ' Zatpak starts with the last FilterSize points: with FilterSize 3 and 10 points,
        ' Zatpak(0..2) hold points 7 to 9, Zatpak(3..12) points 0 to 9 and Zatpak(13..15) points 0
        ' to 2.
        For I = 0 To FilterSize - 1
            'Assing first FResizeSampSize To list end ...
            Zatpak(I) = (VectorArray(NumOfActivePoints - (((FilterSize - 1) - I) + 1) + 0))
        Next

        'Copy main point array + First 2 pixles for smothing ...
        For I = FilterSize To FilterSize + NumOfActivePoints - 1

            Zatpak(I) = (VectorArray(I - FilterSize))

        Next

        'Assing first FResizeSampSize To List End ...
        For I = FilterSize + NumOfActivePoints To 2 * FilterSize + NumOfActivePoints - 1

            Zatpak(I) = VectorArray(I - (FilterSize + NumOfActivePoints))

        Next

        Dim TmpSmothingVal As Double
        Dim MyDaiwari As Long


        'New Router ...
        For I = 0 To NumOfActivePoints - 1

            TmpSmothingVal = 0
            For MyDaiwari = (I + Int(FilterSize / 2) + 1) To (I + Int(FilterSize / 2) + FilterSize)
                TmpSmothingVal += Zatpak(MyDaiwari).X
            Next

            TmpSmothingVal /= FilterSize
            VectorArray(I).X = TmpSmothingVal

            TmpSmothingVal = 0

            For MyDaiwari = (I + Int(FilterSize / 2) + 1) To (I + Int(FilterSize / 2) + FilterSize)
                TmpSmothingVal += Zatpak(MyDaiwari).Y
            Next

            TmpSmothingVal /= FilterSize
            VectorArray(I).Y = TmpSmothingVal

        Next

    End Sub


    ''' <summary>
    ''' Uses the same wrapped padding and window as Smooth2DVectorArray but a weighted average, each
    ''' sample weighted by the cube of a distance index that runs up from minus half the filter
    ''' size. It needs at least FilterSize points and writes the results in place.
    ''' </summary>
    Public Sub Unfocus2DVectorArray(ByRef VectorArray() As System.Drawing.PointF, ByVal NumOfActivePoints As Long, _
    Optional ByVal FilterSize As Long = 3)

        ' A utility to unfocus an given 2d vector array (path relative point) base on median function

        Dim Zatpak() As System.Drawing.PointF

        ReDim Zatpak(0 To 2 * FilterSize + NumOfActivePoints)
        '
        Dim I As Long
        For I = 0 To FilterSize - 1
            'Assing first FResizeSampSize To list end ...
            Zatpak(I) = (VectorArray(NumOfActivePoints - (((FilterSize - 1) - I) + 1) + 0))
        Next

        'Copy main point array + First 2 pixles for smothing ...
        For I = FilterSize To FilterSize + NumOfActivePoints - 1

            Zatpak(I) = (VectorArray(I - FilterSize))

        Next

        'Assing first FResizeSampSize To List End ...
        For I = FilterSize + NumOfActivePoints To 2 * FilterSize + NumOfActivePoints - 1

            Zatpak(I) = VectorArray(I - (FilterSize + NumOfActivePoints))

        Next

        Dim TmpSmothingValX As Double
        Dim TmpSmothingValY As Double
        Dim TmpDaiwaruHalf As Long
        Dim TmpTodValue As Double


        ' CLng rounds halves to even, so FilterSize 3 gives 1.5 and then 2, and the weight index
        ' runs -2, -1, 0 across the window.
        TmpDaiwaruHalf = CLng(Int(FilterSize) / 2)

        'New Router ...
        Dim MyDaiwari As Long

        Dim TmpLoopLng As Long
        For I = 0 To NumOfActivePoints - 1

            TmpTodValue = 0

            TmpSmothingValX = 0 : TmpSmothingValY = 0
            TmpLoopLng = (-TmpDaiwaruHalf)


            For MyDaiwari = (I + Int(FilterSize / 2) + 1) To (I + Int(FilterSize / 2) + FilterSize)
                TmpSmothingValX = TmpSmothingValX + (Zatpak(MyDaiwari).X * Math.Abs(TmpLoopLng) ^ 3)
                TmpTodValue = TmpTodValue + (Math.Abs(TmpLoopLng) ^ 3)
                TmpLoopLng = TmpLoopLng + 1
            Next

            TmpSmothingValX /= TmpTodValue
            VectorArray(I).X = TmpSmothingValX


            TmpTodValue = 0

            TmpSmothingValX = 0 : TmpSmothingValY = 0
            TmpLoopLng = (-TmpDaiwaruHalf)

            For MyDaiwari = (I + Int(FilterSize / 2) + 1) To (I + Int(FilterSize / 2) + FilterSize)
                TmpSmothingValY = TmpSmothingValY + (Zatpak(MyDaiwari).Y * Math.Abs(TmpLoopLng) ^ 3)
                TmpTodValue = TmpTodValue + (Math.Abs(TmpLoopLng) ^ 3)
                TmpLoopLng = TmpLoopLng + 1
            Next

            TmpSmothingValY /= TmpTodValue
            VectorArray(I).Y = TmpSmothingValY

        Next

    End Sub

    Public Sub AddToErrLog(ByRef l_Err As ErrObject)
    End Sub


    ''' <summary>
    ''' Returns a whole number from 0 to UpperLimit - 1 for a positive limit, since Rnd is below 1
    ''' and Int floors; Randomize reseeds from the system timer on each call.
    ''' </summary>
    Public Function GetRandomNumber(ByVal UpperLimit As Long) As Long

        'Get a random number that is smaler than a given value ...
        Randomize()
        GetRandomNumber = Int(UpperLimit * Rnd(1))

    End Function


    ''' <summary>
    ''' Cuts at the first match of RootDir anywhere in FullPath, not only at its start, and returns
    ''' what follows; with no match the whole path comes back. Example: 'C:\Data\img\a.png' with
    ''' root 'C:\Data\' gives 'img/a.png' when slashes are converted.
    ''' </summary>
    Public Function GetRelativePath(ByVal FullPath As String, ByVal RootDir As String, Optional ByVal SetAsWebpagePath As Boolean = True) As String

        'Redim string path to a given root dir functions find the path after root dir and return this string
        'If as webpage path = true than than use / inteed of \


        Dim xTmp As Long
        xTmp = InStr(FullPath, RootDir)

        If xTmp > 0 Then
            'out relative path
            GetRelativePath = Mid(FullPath, xTmp + Len(RootDir))
        Else
            'No corespondence with a RootDir
            GetRelativePath = FullPath
        End If

        If SetAsWebpagePath = True Then
            GetRelativePath = Replace(GetRelativePath, "\", "/")
        End If

    End Function


    ''' <summary>
    ''' Union of two rectangles, grown on every side by the border. Example: (0,0,10,10) and
    ''' (5,5,10,10) give (0,0,15,15), and a border of 2 makes it (-2,-2,19,19). Rectangle fields are
    ''' Integer, so a fractional border is rounded on assignment.
    ''' </summary>
    Public Function GetTotalRect(ByVal Rect1 As System.Drawing.Rectangle, ByVal Rect2 As System.Drawing.Rectangle, Optional ByVal AdditionalInterfaceFrameBorder As Double = 0.0#) As System.Drawing.Rectangle

        'Get a retangle that cover to mutch interfance ractangles ...

        'Geth the menor of xy ... ..
        If Rect1.X < Rect2.X Then
            GetTotalRect.X = Rect1.X
        Else
            GetTotalRect.X = Rect2.X
        End If


        If Rect1.Y < Rect2.Y Then
            GetTotalRect.Y = Rect1.Y
        Else
            GetTotalRect.Y = Rect2.Y
        End If

        'Geth the bigest wh...
        If Rect1.Right > Rect2.Right Then
            GetTotalRect.Width = Rect1.Right - GetTotalRect.X
        Else
            GetTotalRect.Width = Rect2.Right - GetTotalRect.X
        End If

        If Rect1.Bottom > Rect2.Bottom Then
            GetTotalRect.Height = Rect1.Bottom - GetTotalRect.Y
        Else
            GetTotalRect.Height = Rect2.Bottom - GetTotalRect.Y
        End If

        'Add Additional interface Border (tipicaly is 1/2 of pixle or frame drawing width ...)
        GetTotalRect.X = GetTotalRect.X - AdditionalInterfaceFrameBorder
        GetTotalRect.Y = GetTotalRect.Y - AdditionalInterfaceFrameBorder

        GetTotalRect.Width = GetTotalRect.Width + 2 * AdditionalInterfaceFrameBorder
        GetTotalRect.Height = GetTotalRect.Height + 2 * AdditionalInterfaceFrameBorder

    End Function


    ''' <summary>
    ''' Y is not negated, so on screen positive angles turn clockwise: radius 10 at 90 degrees about
    ''' (0,0) gives about (0,10), below the centre. This is the opposite sense from
    ''' RotateSinglePointDBL.
    ''' </summary>
    Public Function ConvertPolarToCartesian(ByVal Radius As Double, ByVal AngDeg As Double, ByVal xCenter As Double, ByVal yCenter As Double) As System.Drawing.PointF

        'Convert poal point to cartcian point with a given center ...
        Dim TmpPAngleRad As Double
        TmpPAngleRad = Math.PI * (AngDeg / 180.0#)

        Dim TmpPointy As PointF
        TmpPointy.X = (Radius * Math.Cos(TmpPAngleRad)) + xCenter
        TmpPointy.Y = (Radius * Math.Sin(TmpPAngleRad)) + yCenter

        ConvertPolarToCartesian = TmpPointy

    End Function


    ''' <summary>
    ''' Square given by centre and half side; points on the edge count as inside.
    ''' </summary>
    Public Function IsPointInSquare(ByVal SqrXcenter As Double, ByVal SqrYcenter As Double, ByVal HalfSqrSize As Double, ByVal PointX As Double, ByVal PointY As Double) As Boolean


        IsPointInSquare = False

        If PointX >= (SqrXcenter - HalfSqrSize) And PointX <= (SqrXcenter + HalfSqrSize) And PointY >= (SqrYcenter - HalfSqrSize) And PointY <= (SqrYcenter + HalfSqrSize) Then

            IsPointInSquare = True

        End If

    End Function


    ''' <summary>
    ''' Rectangle given by left, top, width and height with all four edges inclusive, so a width of
    ''' 10 from 0 accepts X = 10.
    ''' </summary>
    Public Function IsPointInSquare(ByVal rLeft As Double, ByVal rTop As Double, ByVal rWidth As Double, ByVal rHeight As Double, ByVal PointX As Double, ByVal PointY As Double) As Boolean
        'land Function : IsPointInSquare
        'Description : Return true if a given point is in a given surface ...
        'First created : 2005_10_May
        'Last modifed : 2005_10_May

        IsPointInSquare = False

        If PointX >= (rLeft) And PointX <= (rLeft + rWidth) And PointY >= (rTop) And PointY <= (rTop + rHeight) Then

            IsPointInSquare = True

        End If

    End Function

    ''' <summary>
    ''' Builds a header of exactly PPPInfoStrHeaderSize characters: the format tag, type, version,
    ''' item splitter and value splitter, each followed by PPPInfoStrHeaderSplitter, then space
    ''' padding, cut to the fixed size. PharsePPP_INFO_STRING reads these fields back by position,
    ''' so their order must not change.
    ''' </summary>
    Public Function CreatePPPInfoStrHeader(ByVal InfoStringType As String, ByVal InfoStringVersion As Double, _
                                           ByVal InfoStringItemSplitter As String, ByVal InfoStringValueSplitter As String) As String

        'land Function : CreatePPPInfoStrHeader
        'Description : Create a standart header for virtural pos objects info strings ...
        'Special References: PPPInfoStrHeaderSize (Const), PharsePPP_INFO_STRING
        'First created : 2004_29_Jul
        'Last modifed : 2004_29_Jul

        'Standart format :
        '// PPP_INFO_STR_FORMAT_2.00
        '// PhotoImageP
        '// 1.03
        '// <ItemSplitter>
        '// <FieldVaueSplitter>

        Dim FinalStr As String
        FinalStr = ""
        Dim Splt As String
        Splt = PPPInfoStrHeaderSplitter


        'Check if strings can be saved ...
        If Len(InfoStringType) > 50 Or _
        Len(InfoStringItemSplitter) > 30 Or _
         Len(InfoStringValueSplitter) > 30 Then
            ' The length limits keep the five fields and their splitters well inside the fixed
            ' header; longer input raises error -1002001 rather than being cut.
            Err.Raise(-1002001, , "String is too long")
        End If


        'Save must have ...
        FinalStr = FinalStr & "PPP_INFO_STR_FORMAT_2.00" & Splt
        FinalStr = FinalStr & InfoStringType & Splt
        ' The version is written with three decimals, so 1.03 is stored as 1.030.
        FinalStr = FinalStr & Format(InfoStringVersion, "0.000") & Splt
        FinalStr = FinalStr & InfoStringItemSplitter & Splt
        FinalStr = FinalStr & InfoStringValueSplitter & Splt


        ' Pads with spaces and then cuts to the exact size, so the body always starts at character
        ' 501.
        FinalStr = Mid(FinalStr & StrDup(PPPInfoStrHeaderSize, " "), 1, PPPInfoStrHeaderSize)

        CreatePPPInfoStrHeader = FinalStr

    End Function


    ''' <summary>
    ''' Reads a header made by CreatePPPInfoStrHeader and fills a new RetPharseInfoClc with
    ''' Cls2010VObjDataField items keyed by field name, starting with InfoStringVersion. The result
    ''' is False until parsing completes and then True; a header without the format tag raises error
    ''' -1002002.
    ''' </summary>
    Public Function PharsePPP_INFO_STRING(ByVal InfoString As String, ByRef RetPharseInfoClc As Collection) As Object

        'land Function : PharsePPP_INFO_STRING
        'Description : Pharse a given info string (from CreatePPPInfoStrHeader )
        'Note : if ValueOfStringIsnotFile ... The Applyng Of Info returns mistakes ...
        'Special References: CreatePPPInfoStrHeader
        'First created : 2004_29_Jul
        'Last modifed : 2004_29_Jul

        Dim TmpStr As String
        ' Only the fixed header is split here; the body starts right after it.
        TmpStr = Mid(InfoString, 1, PPPInfoStrHeaderSize)
        Dim Splt() As String
        Splt = Split(TmpStr, PPPInfoStrHeaderSplitter)

        Dim TmpInfoStrFormatVersion As Double
        Dim TmpInfoStrVersion As Double
        Dim TmpFieldSplitterStr As String
        Dim TmpFieldValueSplitter As String

        '-1 failed ...
        PharsePPP_INFO_STRING = False

        '
        If Mid(Splt(0), 1, 20) = "PPP_INFO_STR_FORMAT_" Then
            ' Field 0 must start with the 20-character tag, and its remainder is the format
            ' version; field 1, the type, is not read.
            TmpInfoStrFormatVersion = CDbl(Mid(Splt(0), 21))

            TmpInfoStrVersion = CDbl(Splt(2))
            TmpFieldSplitterStr = Splt(3)
            TmpFieldValueSplitter = Splt(4)


        Else
            'now info string is not pppformat version 1.00 ...
            Err.Raise(-1002002, , "String format is not valid")
            Exit Function
        End If

        'split str for reading info ...
        Dim SplitColection() As String
        ' Body items are split with the splitters read from the header, so the body must be
        ' written with those same splitters.
        SplitColection = Split(Mid(InfoString, PPPInfoStrHeaderSize + 1), TmpFieldSplitterStr)
        Dim TmpStrToPhars As String


        RetPharseInfoClc = New Collection

        Dim TmpString() As String
        Dim l_VOBjdataField As Cls2010VObjDataField


        l_VOBjdataField = New Cls2010VObjDataField
        l_VOBjdataField.FieldName = "InfoStringVersion"
        l_VOBjdataField.FieldValue = CStr(TmpInfoStrVersion)
        ' The header version goes in first under the key InfoStringVersion, so a body field with
        ' that name is dropped as a duplicate.
        RetPharseInfoClc.Add(l_VOBjdataField, l_VOBjdataField.FieldName)
        l_VOBjdataField = Nothing

        Dim I As Integer
        For I = 0 To UBound(SplitColection)
            TmpStrToPhars = SplitColection(I)
            ' Empty items, such as one after a trailing splitter, are skipped.
            If TmpStrToPhars <> "" Then


                ' Only the first two parts are used: 'a=b=c' with the splitter '=' stores name a
                ' and value b. An item without the value splitter has no second part, and the
                ' index error leaves this function.
                TmpString = Split(SplitColection(I), TmpFieldValueSplitter)

                l_VOBjdataField = New Cls2010VObjDataField
                l_VOBjdataField.FieldName = TmpString(0)
                l_VOBjdataField.FieldValue = TmpString(1)

                ' Collection keys must be unique; a repeated field name throws here, the error is
                ' swallowed and the first value is kept.
                Try
                    RetPharseInfoClc.Add(l_VOBjdataField, l_VOBjdataField.FieldName)
                Catch ex As Exception

                End Try
                l_VOBjdataField = Nothing

            End If

        Next

        PharsePPP_INFO_STRING = True

Labre:

    End Function


    ''' <summary>
    ''' Levels 0 to 2 turn both full-view refresh flags on; every other value, negative or 3 and
    ''' above, turns them off. Example: setting 5 clears l_HistoryFullViewRefreshMode and
    ''' l_CommonActionsFullViewRefreshMode.
    ''' </summary>
    Public Property SpeedControlVSQuqlity() As Long
        Get
            SpeedControlVSQuqlity = l_SpeedControlVSQuqlity
        End Get
        Set(ByVal value As Long)
            l_SpeedControlVSQuqlity = value

            If l_SpeedControlVSQuqlity >= 0 And l_SpeedControlVSQuqlity < 3 Then
                'Toute perfomance en plus ...
                l_HistoryFullViewRefreshMode = True
                l_CommonActionsFullViewRefreshMode = True

            ElseIf l_SpeedControlVSQuqlity >= 3 And l_SpeedControlVSQuqlity < 8 Then
                'Toute perfomance encore plus ...
                l_HistoryFullViewRefreshMode = False
                l_CommonActionsFullViewRefreshMode = False
            Else
                'spid peformance maximal
                l_HistoryFullViewRefreshMode = False
                l_CommonActionsFullViewRefreshMode = False

            End If

        End Set
    End Property
    ''' <summary>
    ''' Levels 0 to 7 select full buffering with auto-buffering level 0; any other value selects
    ''' auto-buffering with the level set to that value itself, so 10 gives level 10.
    ''' </summary>
    Public Property HighMemoryUsageVSLowSpeed() As Long
        Get
            HighMemoryUsageVSLowSpeed = l_HighMemoryUsageVSLowSpeed
        End Get
        Set(ByVal value As Long)
            l_HighMemoryUsageVSLowSpeed = value
            If l_HighMemoryUsageVSLowSpeed >= 0 And l_HighMemoryUsageVSLowSpeed < 3 Then

                'Toute perfomance en plus ...
                VObjMemoryManage.MemoryHadnlingMode = VObjMemoryHadnlingMode.Fast_ModeFullBuffering
                VObjMemoryManage.ModeAutoBeffering_Level = 0
            ElseIf l_HighMemoryUsageVSLowSpeed >= 3 And l_HighMemoryUsageVSLowSpeed < 8 Then
                'Toute perfomance en plus ...
                VObjMemoryManage.MemoryHadnlingMode = VObjMemoryHadnlingMode.Fast_ModeFullBuffering
                VObjMemoryManage.ModeAutoBeffering_Level = 0
            Else
                'Toute memory en plus ...
                VObjMemoryManage.MemoryHadnlingMode = VObjMemoryHadnlingMode.Slow_ModeAutoBeffering
                VObjMemoryManage.ModeAutoBeffering_Level = value
            End If
        End Set
    End Property


    'Vars for speed and cache handling ...

    Public ReadOnly Property nuMaxImageWiH() As Long
        Get
            ' Returns l_SIDnu as InitApp stored it, or 0 before InitApp has run.
            nuMaxImageWiH = l_SIDnu
        End Get
    End Property
    ''' <summary>
    ''' Set by nuSetImageDefPath.
    ''' </summary>
    Public l_SIDnuStr1 As String

    ''' <summary>
    ''' Always returns True. Before InitApp, Str(0) is ' 0', shorter than 5 characters, so the path
    ''' is stored twice; afterwards the stored text is Str of three times l_SIDnu, with its leading
    ''' space, followed by the path.
    ''' </summary>
    Public Function nuSetImageDefPath(ByVal l_DefPath As String) As Boolean
        nuSetImageDefPath = True
        If Len(Str(l_SIDnu)) < 5 Then
            l_SIDnuStr1 = l_DefPath + l_DefPath
        Else
            l_SIDnuStr1 = Str(l_SIDnu * 3) + l_DefPath

        End If

    End Function

    ''' <summary>
    ''' Swaps characters between two fixed alphabets: with StDir 0 each character found in TmpBaseSt
    ''' is replaced by the character at the same position in TmpBaseSt1, and any other StDir maps
    ''' from TmpBaseSt1 back to TmpBaseSt. Characters in neither alphabet pass through unchanged,
    ''' and the result is returned as a String inside Object.
    ''' </summary>
    Public Function SetMx(ByVal BaseSt As String, Optional ByVal StDir As Integer = 0) As Object
        Dim TmpLet As String
        Dim TmpPosit As Integer
        Dim TmpLet2 As String
        Dim I As Integer
        Dim TmpStr As String
        Dim TmpBaseSt As String
        Dim TmpBaseSt1 As String
        TmpBaseSt = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789()~=-"
        TmpBaseSt1 = "0FS4Ro8l7krNPmA6CBXVs=Jvb2YeqxgLcD3~OTn5u-(fEwHGKU1hIjaWQdZpyi)Mz9t"

        If StDir = 0 Then
            For I = 1 To Len(BaseSt)
                'ceate base string ...
                TmpLet = Mid(BaseSt, I, 1)
                TmpPosit = InStr(TmpBaseSt, TmpLet)
                If TmpPosit > 0 Then
                    TmpLet2 = Mid(TmpBaseSt1, TmpPosit, 1)
                    TmpStr = TmpStr & TmpLet2
                Else
                    TmpStr = TmpStr & Mid(BaseSt, I, 1)
                End If
            Next
        Else
            For I = 1 To Len(BaseSt)
                'ceate base string ...
                TmpLet = Mid(BaseSt, I, 1)
                TmpPosit = InStr(TmpBaseSt1, TmpLet)
                If TmpPosit > 0 Then
                    TmpLet2 = Mid(TmpBaseSt, TmpPosit, 1)
                    TmpStr = TmpStr & TmpLet2
                Else
                    TmpStr = TmpStr & Mid(BaseSt, I, 1)
                End If
            Next

        End If

        SetMx = TmpStr

    End Function

    ''' <summary>
    ''' Set by the SpeedControlVSQuqlity setter; the initial True matches level 0, the initial
    ''' level.
    ''' </summary>
    Public l_HistoryFullViewRefreshMode As Boolean = True
    Public l_CommonActionsFullViewRefreshMode As Boolean = True
    ''' <summary>
    ''' Backing values for the two tuning properties; they start at 0, while the flags and the
    ''' memory mode keep their own initial values until a setter runs.
    ''' </summary>
    Private l_SpeedControlVSQuqlity As Long = 0
    Private l_HighMemoryUsageVSLowSpeed As Long = 0


    ''' <summary>
    ''' Shown in the open-dialog filter that InitApp builds, as the label of the fpos entry.
    ''' </summary>
    Public ReBrandName As String = "Photo Pos Pro"
    ''' <summary>
    ''' Size from the file's length divided by 1024 with two decimals: 1536 bytes gives '1.50 KB'.
    ''' For a missing file, reading Length throws.
    ''' </summary>
    Public Function GetFileStringSizeInKB(ByVal l_FilePath As String) As String
        GetFileStringSizeInKB = Format(FileIO.FileSystem.GetFileInfo(l_FilePath).Length / 1024.0#, "0.00") & " KB"
    End Function


    ''' <summary>
    ''' Example: 305419896 (hex 12345678) gives B3 18, b2 52, b1 86 and B0 120; bytes above the
    ''' fourth are dropped. The number must not be negative: Mod keeps the dividend's sign, and a
    ''' negative remainder cannot be stored in a Byte.
    ''' </summary>
    Public Sub LongToBytes(ByVal LongNumber As Long, ByRef B3 As Byte, ByRef b2 As Byte, _
                                    ByRef b1 As Byte, ByRef B0 As Byte)
        '
        'Split a number into its 4 low bytes
        B0 = (LongNumber Mod 256)
        Dim TmpLng As Long
        TmpLng = Int(LongNumber / 256)
        b1 = (TmpLng Mod 256)
        TmpLng = Int(TmpLng / 256)
        b2 = (TmpLng Mod 256)
        TmpLng = Int(TmpLng / 256)
        B3 = (TmpLng Mod 256)

    End Sub

    ''' <summary>
    ''' Names, not full paths, of the folders directly inside l_Path, in the order Dir returns them.
    ''' Returns Nothing when there are none or when Dir fails on the path.
    ''' </summary>
    Public Function GetSubFolders(ByVal l_Path As String) As String()


        'land Function : GetSubFolders
        'Description : Get the sub folder for a given path ...
        'First created : 2005_17_Jul
        'Last modifed : 2005_17_Jul


        Dim I As Integer
        I = 0

        ' The trailing backslash makes Dir list the folder's contents rather than match the folder
        ' itself.
        l_Path = l_Path & "\"
        Dim FileString As String
        Dim ArraySubFolders() As String

        Try
            FileString = Dir(l_Path, vbDirectory)
        Catch ex As Exception
            Exit Function

        End Try


        ' Dir() with no arguments continues the last listing, so no other Dir call may run inside
        ' this loop. The directory flag lists files as well, and GetAttr filters them out.
        Do While FileString <> ""
            If FileString <> "." And FileString <> ".." Then
                If (GetAttr(l_Path & FileString) And vbDirectory) = vbDirectory Then
                    'directory find ...
                    ReDim Preserve ArraySubFolders(I)
                    ' The array grows by one element for each folder found.
                    ArraySubFolders(I) = FileString
                    I = I + 1
                End If
            End If
            FileString = Dir()
        Loop

        GetSubFolders = ArraySubFolders

        Exit Function
l0:
    End Function

    ''' <summary>
    ''' Scales each \fs font-size control word in RTF text by ResizePre percent, to at least 1. The
    ''' number is taken between \fs and the nearer following backslash or space, and the text is
    ''' rewritten in place with the Mid statement, which keeps the string length, so a shorter
    ''' number is padded with spaces. Example: '\fs24 ' at 50 percent becomes '\fs12 ', and
    ''' '\fs20\b' at 25 percent becomes '\fs5 \b'.
    ''' </summary>
    Public Function ResizeRtfTextFonts(ByVal l_RtfTextIn As String, ByVal ResizePre As Double) As String

        'land Function : ResizeRtfTextFonts
        'Description : Resize a rtf text ifnonts by a given wrecentage ...
        'First created : 2005_16_May
        'Last modifed : 2005_16_May


        Dim TmpStrPos As Integer
        Dim TmpStrPos1 As Integer
        Dim TmpStrPos2 As Integer
        Dim TmpStrPos3 As Integer
        Dim l_XX As String

        TmpStrPos = 1
        TmpStrPos1 = 1
        TmpStrPos2 = 1
        TmpStrPos3 = 1

        l_XX = l_RtfTextIn

        Do
            TmpStrPos = InStr(TmpStrPos1, l_XX, "\fs")
            If TmpStrPos > 0 Then
                TmpStrPos2 = InStr(TmpStrPos + 3, l_XX, "\")
                TmpStrPos3 = InStr(TmpStrPos + 3, l_XX, " ")
                ' Min gives 0 when no space or no backslash follows, and the loop then ends with
                ' that size unchanged.
                TmpStrPos1 = Min(TmpStrPos2, TmpStrPos3)
                If TmpStrPos1 > 0 Then
                    Dim l_StrPosTrimmed As String
                    Dim l_StrPos As String = Mid(l_XX, TmpStrPos + 3, TmpStrPos1 - (TmpStrPos + 3))
                    l_StrPosTrimmed = Trim(l_StrPos)
                    Dim l_VLng As String
                    If IsNumeric(l_StrPosTrimmed) = True Then
                        ' CInt rounds the scaled size and Max keeps it at 1 or more, so a size of
                        ' 1 at 10 percent stays 1.
                        l_VLng = Max(1, CInt(CDbl(l_StrPosTrimmed) * ResizePre / 100))
                    Else
                        ' A non-numeric size is written back unchanged.
                        l_VLng = l_StrPos
                    End If

                    If Len(l_StrPos) > Len(l_VLng) Then
                        l_VLng = l_VLng + Space(Len(l_StrPos) - Len(l_VLng))
                    End If
                    Mid(l_XX, TmpStrPos + 3, TmpStrPos1 - (TmpStrPos + 3)) = l_VLng
                End If
            End If
        Loop Until TmpStrPos = 0 Or TmpStrPos1 = 0

        ResizeRtfTextFonts = l_XX

    End Function

    ''' <summary>
    ''' Works like HSV: Luminance sets the largest channel (100 gives 255), Saturation sets the
    ''' smallest as a share of it, and the middle channel rises or falls linearly across each
    ''' 60-degree hue sector. The result is packed with red in the low byte, the layout GetRGB
    ''' unpacks. Example: hue 60, saturation 100 and luminance 100 give red 255, green 255 and blue
    ''' 0, returned as 65535.
    ''' </summary>
    Public Function HSLToRGB(ByVal Hue As Single, ByVal Saturation As Single, ByVal Luminance As Single) As Long

        ' Convert HSL (Hue, Saturation, Luminance) values to RGB
        ' (red, green, blue).
        ' The XDeg angle for hue must be in degrees from 0 to 360.
        ' Saturation and luminance must be between 0 and 100.
        Dim PMax As Long
        Dim PMin As Long
        Dim Temp As Long
        Dim SlopeDelta As Single

        Dim pr As Long
        Dim pg As Long
        Dim pb As Long

        ' Scale Luminance to 0 - 255.
        PMax = Luminance * 255 / 100

        ' Calculate PMin
        PMin = (100 - Saturation) * PMax / 100

        ' Calculate the slope.
        SlopeDelta = (PMax - PMin) / (60)

        ' Find the point.
        Select Case Hue

            ' Select Case takes the first matching case, so a boundary hue such as 60 falls in the
            ' lower sector, where both neighbouring formulas give the same channels. A hue outside
            ' 0 to 360 matches no case and returns 0, black.
            Case 0 To 60
                Temp = (Hue - 0) * SlopeDelta + PMin
                pr = PMax
                pg = Temp
                pb = PMin

            Case 60 To 120
                Temp = -(Hue - 120) * SlopeDelta + PMin
                pr = Temp
                pg = PMax
                pb = PMin

            Case 120 To 180
                Temp = (Hue - 120) * SlopeDelta + PMin
                pr = PMin
                pg = PMax
                pb = Temp

            Case 180 To 240
                Temp = -(Hue - 240) * SlopeDelta + PMin
                pr = PMin
                pg = Temp
                pb = PMax

            Case 240 To 300
                Temp = (Hue - 240) * SlopeDelta + PMin
                pr = Temp
                pg = PMin
                pb = PMax

            Case 300 To 360
                Temp = -(Hue - 360) * SlopeDelta + PMin
                pr = PMax
                pg = PMin
                pb = Temp

        End Select

        ' Return the result.
        HSLToRGB = pb * 65536 + pg * 256 + pr

    End Function

    ''' <summary>
    ''' Rescales 0-to-255 inputs to degrees and percent before calling HSLToRGB: hue 170 becomes
    ''' 240, and saturation and luminance of 255 become 100.
    ''' </summary>
    Public Function HSLToRGB255(ByVal Hue As Single, ByVal Saturation As Single, ByVal Luminance As Single) As Long
        'land Function : HSLToRGB255
        'Description : Same as HSLToRGB but with values from 0 to 255
        'First created : 2006_03_Sep
        'Last modifed : 2006_03_Sep
        Hue = ((Hue) / 255) * 360
        Saturation = ((Saturation) / 255) * 100
        Luminance = (Luminance / 255) * 100
        HSLToRGB255 = HSLToRGB(Hue, Saturation, Luminance)

    End Function

    ''' <summary>
    ''' Standard hue from the largest channel, in 0 to 360 degrees, scaled to 0 to 255 unless
    ''' Find360 is True. Grey, with all channels equal, gives 0. Example: pure green gives 120
    ''' degrees, returned as 85, and pure blue gives 240, returned as 170.
    ''' </summary>
    Public Function GetPointHue(ByVal pr As Long, ByVal pg As Long, ByVal pb As Long, Optional ByVal Find360 As Boolean = False) As Long

        Dim pMax As Long
        Dim pMin As Long
        Dim Delta As Long

        ' Calculate Hue.

        'Find the max and min pixle point ...
        If pr > pg Then
            pMax = pr : pMin = pg
        Else
            pMax = pg : pMin = pr
        End If
        If pb > pMax Then
            pMax = pb
        ElseIf pb < pMin Then
            pMin = pb
        End If

        '(otherwise there is division by 0)
        Delta = pMax - pMin

        Dim l_Raw As Long
        If Delta > 0 Then
            Dim p1 As Single
            If pMax = pr Then
                p1 = (pg - pb) / Delta

            ElseIf pMax = pg Then
                p1 = 2 + (pb - pr) / Delta
            Else
                p1 = 4 + (pr - pg) / Delta

            End If
            l_Raw = (p1 * 60)
            ' The Long assignment rounds the degrees before the wrap, so -30 becomes 330.
            If l_Raw < 0 Then l_Raw = l_Raw + 360
        End If


        If Find360 = False Then
            l_Raw = (l_Raw / 360.0#) * 255.0!
        End If

        GetPointHue = l_Raw

    End Function

    ''' <summary>
    ''' HSV-style values: saturation is (max - min) / max and L is max / 255, both as percent, and
    ''' hue is computed as in GetPointHue; Find255 rescales all three to 0 to 255 and clamps them.
    ''' Example: (255,128,0) gives hue about 30.1, saturation 100 and L 100, or about 21.3, 255 and
    ''' 255 when scaled.
    ''' </summary>
    Public Sub GetPointHSL(ByVal pr As Long, ByVal pg As Long, ByVal pb As Long, ByRef pH As Double, ByRef ps As Double, ByRef pL As Double, Optional ByVal Find255 As Boolean = True)

        'Find the max and min pixle point ...
        Dim pMax As Long
        Dim pMin As Long
        If pr > pg Then
            pMax = pr : pMin = pg
        Else
            pMax = pg : pMin = pr
        End If
        If pb > pMax Then
            pMax = pb
        ElseIf pb < pMin Then
            pMin = pb
        End If


        'Calculate Satruation .
        If pMax > 0 Then
            ps = 100 * ((pMax - pMin) / pMax)
        Else
            ' Black has no maximum to divide by and is given saturation 100.
            ps = 100
        End If

        'As Lum.
        pL = (100 * (pMax / 255))


        Dim Delta As Long

        Delta = pMax - pMin


        ' With all channels equal pH is not assigned, so it keeps the value the caller passed in,
        ' which is then rescaled when Find255 is True.
        If Delta > 0 Then
            Dim p2 As Single
            'Calculate Hue .
            If pMax = pr Then
                p2 = (pg - pb) / Delta
            ElseIf pMax = pg Then
                p2 = 2 + (pb - pr) / Delta
            Else
                p2 = 4 + (pr - pg) / Delta
            End If

            pH = p2 * 60
            If pH < 0 Then pH = pH + 360

        End If

        If Find255 = True Then
            'Reasign to 255 value
            pH = (pH / 360.0#) * 255.0#
            ps = (ps / 100.0#) * 255.0#
            pL = (pL / 100.0#) * 255.0#

            If pH > 255 Then pH = 255
            If pH < 0 Then pH = 0
            If ps > 255 Then ps = 255
            If ps < 0 Then ps = 0
            If pL > 255 Then pL = 255
            If pL < 0 Then pL = 0
        End If

    End Sub

    ''' <summary>
    ''' Wraps each code of a fixed comma list in a ClsBlendModeItem, in list order.
    ''' FillBlendModeCollectionForRasterActions holds the same list, so the two stay in step only if
    ''' both are edited together.
    ''' </summary>
    Public Sub FillBlendModeComboBoxForRasterActions(ByRef l_ComboBox As System.Windows.Forms.ComboBox)

        l_ComboBox.Items.Clear()

        Dim l_BlendModesStr As String

        l_BlendModesStr = "0,1,2,3,4,5,6,7,8,11,12,13,18,19,20,21,22,23,24,25,26,27,28,29,30,702"
        Dim l_BlendModesArray() As String = Split(l_BlendModesStr, ",")

        Dim I As Long
        For I = 0 To UBound(l_BlendModesArray)
            Dim l_BlendModeItem As ClsBlendModeItem = New ClsBlendModeItem(CInt(l_BlendModesArray(I)))
            l_ComboBox.Items.Add(l_BlendModeItem)
            l_BlendModeItem = Nothing
        Next


    End Sub
    ''' <summary>
    ''' Same codes and order as FillBlendModeComboBoxForRasterActions, added to a Collection instead
    ''' of a combo box.
    ''' </summary>
    Public Sub FillBlendModeCollectionForRasterActions(ByRef l_Clc As Collection)

        l_Clc.Clear()

        Dim l_BlendModesStr As String

        l_BlendModesStr = "0,1,2,3,4,5,6,7,8,11,12,13,18,19,20,21,22,23,24,25,26,27,28,29,30,702"
        Dim l_BlendModesArray() As String = Split(l_BlendModesStr, ",")

        Dim I As Long
        For I = 0 To UBound(l_BlendModesArray)
            Dim l_BlendModeItem As ClsBlendModeItem = New ClsBlendModeItem(CInt(l_BlendModesArray(I)))
            l_Clc.Add(l_BlendModeItem)
            l_BlendModeItem = Nothing
        Next


    End Sub

    ''' <summary>
    ''' Hands the control to the VisualStyler skinning library; any exception it throws is
    ''' swallowed, so the control keeps its current look.
    ''' </summary>
    Public Sub ApplySkin(ByRef l_Ctl As System.Windows.Forms.Control, ByVal IncludeChildControls As Boolean)

        'land Sub : ApplySkin
        'Description : Skin apply for a given control
        'Special References: ApplySkin
        'First created : 2010_14_Jan
        'Last modifed : 2010_14_Jan

        Try
            SkinSoft.VisualStyler.VisualStyler.ApplySkin(l_Ctl, IncludeChildControls)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Form overload with the same swallowed-error behaviour.
    ''' </summary>
    Public Sub ApplySkin(ByRef l_Frm As System.Windows.Forms.Form)

        Try
            SkinSoft.VisualStyler.VisualStyler.ApplySkin(l_Frm)

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' After Clipboard.Clear the clipboard no longer reports an image, so GetClipboardDataObject
    ''' stops returning the kept Glbl_LastClipboardImage even though the field still holds it.
    ''' </summary>
    Public Sub ClearClipboardAndRelatedData()
        'Global Clipboard help for handling complicate clipboard actions ... 

        Glbl_CopyHelpBuffer = Nothing

        'Delete clip board data ...
        Clipboard.Clear()

    End Sub

    ''' <summary>
    ''' The last image this program put on the clipboard. Mono's X11 clipboard carries text only:
    ''' after SetImage it reports an image (ContainsImage) yet hands none back, even in this process.
    ''' </summary>
    Private Glbl_LastClipboardImage As Bitmap

    ''' <summary>
    ''' Keeps a reference to the same Bitmap, not a copy, so the caller must not dispose it while it
    ''' may still be pasted; GetClipboardDataObject hands out clones of it.
    ''' </summary>
    Public Sub SetClipboardImage(ByVal l_Image As Bitmap)
        Clipboard.SetImage(l_Image)
        Glbl_LastClipboardImage = l_Image
    End Sub

    ''' <summary>
    ''' The clipboard's data; when it has nothing readable but still reports an image (nothing else
    ''' was copied since, here or elsewhere), a copy of the kept image, for pasting may dispose it.
    ''' Readable data, such as text copied since, always comes first.
    ''' </summary>
    Public Function GetClipboardDataObject() As IDataObject
        Dim l_Data As IDataObject = Clipboard.GetDataObject()
        ' Any reported format counts as readable data and wins over the kept image.
        If l_Data IsNot Nothing AndAlso l_Data.GetFormats().Length > 0 Then Return l_Data
        If Glbl_LastClipboardImage IsNot Nothing AndAlso Clipboard.ContainsImage() Then Return New DataObject(DataFormats.Bitmap, Glbl_LastClipboardImage.Clone())
        ' Mono gives Nothing for an empty clipboard, where Windows gives an empty data object.
        Return If(l_Data, New DataObject)
    End Function

    ''' <summary>
    ''' Stores position and size under RegKeyBrandUser with the form's Name as the section, then its
    ''' splitter distances; LoadFormSizeAndLocation reads the same keys. The calls go through this
    ''' module's SaveSetting wrapper.
    ''' </summary>
    Public Sub SaveFormSizeAndLocation(ByRef l_Frm As System.Windows.Forms.Form)
        'land Sub : SaveFormSizeAndLocation
        'Description : Save form Size And Location
        'First created : 2009_19_Jun
        'Last modifed : 2009_19_Jun

        SaveSetting(RegKeyBrandUser, l_Frm.Name, "WindowLeft", CStr(l_Frm.Left))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "WindowTop", CStr(l_Frm.Top))

        SaveSetting(RegKeyBrandUser, l_Frm.Name, "WindowWidth", CStr(l_Frm.Width))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "WindowHeight", CStr(l_Frm.Height))

        SaveFormSplittersInfo(l_Frm, l_Frm.Name)


    End Sub


    ''' <summary>
    ''' Location is applied only when both saved values are numeric, and size likewise; errors from
    ''' setting them are swallowed. Splitter distances are restored after the size.
    ''' </summary>
    Public Sub LoadFormSizeAndLocation(ByRef l_Frm As System.Windows.Forms.Form, Optional ByVal LoadSize As Boolean = True, Optional ByVal LoadLocation As Boolean = True)
        'land Sub : LoadFormSizeAndLocation
        'Description : Load/Set Form size and location saved by SaveFormSizeAndLocation sub
        'special References: SaveFormSizeAndLocation
        'First created : 2009_19_Jun
        'Last modifed : 2009_19_Jun

        If LoadLocation = True Then

            Dim l_Left As String
            Dim l_Top As String

            ' The empty default marks a missing key, which IsNumeric rejects.
            l_Left = GetSetting(RegKeyBrandUser, l_Frm.Name, "WindowLeft", "")
            l_Top = GetSetting(RegKeyBrandUser, l_Frm.Name, "WindowTop", "")
            If IsNumeric(l_Left) = True And IsNumeric(l_Top) = True Then
                Try
                    l_Frm.Left = CInt(l_Left)
                    l_Frm.Top = CInt(l_Top)
                Catch ex As Exception
                    '
                End Try
            End If

        End If
        If LoadSize = True Then

            Dim l_Width As String
            Dim l_Height As String
            l_Width = GetSetting(RegKeyBrandUser, l_Frm.Name, "WindowWidth", "")
            l_Height = GetSetting(RegKeyBrandUser, l_Frm.Name, "WindowHeight", "")

            If IsNumeric(l_Width) = True And IsNumeric(l_Height) = True Then
                Try
                    l_Frm.Width = CInt(l_Width)
                    l_Frm.Height = CInt(l_Height)
                Catch ex As Exception

                End Try
            End If
        End If

        LoadSplitterInfo(l_Frm, l_Frm.Name)

    End Sub


    ''' <summary>
    ''' Settings shorter than 10240 characters go straight to the Visual Basic settings store.
    ''' Longer ones are written to a file under AppDataRoot named from appName, Section and Key,
    ''' while the store keeps the marker DataSavedToFile, which GetSetting follows back to the file.
    ''' Example: a 20,000-character value goes to the file.
    ''' </summary>
    Public Sub SaveSetting(ByVal appName As String, ByVal Section As String, ByVal Key As String, ByVal Setting As String)
        'Save setting wrapper for EnchancedSaveSetting 
        'firs Created 14_0_Feb
        'Last modif 14_0_Feb
        Dim TmpFilePath1 As String
        Dim TmpFileLng As Long
        TmpFileLng = 10 * 1024
        If Len(Setting) < TmpFileLng Then
            VB.SaveSetting(appName, Section, Key, Setting)
        Else
            'File is larger than 10Kb ... save it to an temp file if possible and not plice it on registry...
            TmpFilePath1 = AppDataRoot & "\" & appName & "-" & Section & "-" & Key & ".Set.Data.POSData"
            VB.SaveSetting(appName, Section, Key, "DataSavedToFile")
            ' The old file is deleted first because a Binary-mode FileOpen does not truncate, and
            ' a shorter value would keep the old tail.
            If FileIO.FileSystem.FileExists(TmpFilePath1) Then Kill(TmpFilePath1)
            FileOpen(1, TmpFilePath1, OpenMode.Binary)
            FilePut(1, Setting)
            FileClose(1)
        End If
    End Sub
    ''' <summary>
    ''' Reads through the store and, when the stored text is the DataSavedToFile marker, returns the
    ''' file's contents instead; a missing file gives DefaultValue. A setting whose real value
    ''' equals the marker text is treated the same way.
    ''' </summary>
    Public Function GetSetting(ByVal appName As String, ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
        'Get system wrapper for EnchancedSaveSetting 
        'firs Created 14_0_Feb
        'Last modif 14_0_Feb

        Dim TmpStr1 As String

        If DefaultValue = "" Then
            TmpStr1 = VB.GetSetting(appName, Section, Key, "")
        Else
            TmpStr1 = VB.GetSetting(appName, Section, Key, DefaultValue)

        End If

        Dim TmpFilePath1 As String

        Dim AllFileString As String
        If TmpStr1 = "DataSavedToFile" Then
            TmpFilePath1 = AppDataRoot & "\" & appName & "-" & Section & "-" & Key & ".Set.Data.POSData"
            If (FileIO.FileSystem.FileExists(TmpFilePath1)) Then
                FileOpen(1, TmpFilePath1, OpenMode.Binary)
                ' An empty file falls back to DefaultValue rather than returning an empty string.
                If LOF(1) > 0 Then
                    AllFileString = Space(LOF(1))
                    FileGet(1, AllFileString)
                    GetSetting = AllFileString
                Else
                    GetSetting = DefaultValue
                End If
                FileClose(1)
            Else
                GetSetting = DefaultValue
                '
            End If
        Else
            GetSetting = TmpStr1

        End If

    End Function
    ''' <summary>
    ''' Sizes the form to a percentage of the primary screen's working area and centres it by that
    ''' area's size. Example: 95 percent of 1920x1040 gives 1824x988 at left 48 and top 26.
    ''' </summary>
    Public Sub SetFormDefSizeAndLocation(ByRef l_Frm As System.Windows.Forms.Form, Optional ByVal DefScreemSizePre As Single = 95)

        'Set a form size and Location on screem (center)
        'screemSize

        l_Frm.Width = CInt(DefScreemSizePre / 100.0# * CDbl(Screen.PrimaryScreen.WorkingArea.Width))
        l_Frm.Height = CInt(DefScreemSizePre / 100.0# * CDbl(Screen.PrimaryScreen.WorkingArea.Height))

        'Do the Left
        l_Frm.Left = (Screen.PrimaryScreen.WorkingArea.Width - l_Frm.Width) / 2

        'Do the Top
        l_Frm.Top = (Screen.PrimaryScreen.WorkingArea.Height - l_Frm.Height) / 2

    End Sub
    ''' <summary>
    ''' ByRef lets a Nothing holder be replaced by a new Cls2010Styles that the caller receives; an
    ''' existing holder is only switched to solid colour and given the colour.
    ''' </summary>
    Public Sub InstantSetSolidColorStyle(ByRef TmpStyleHolder1 As Cls2010Styles, ByVal LClr As Color)
        If TmpStyleHolder1 Is Nothing Then TmpStyleHolder1 = New Cls2010Styles(True)
        TmpStyleHolder1.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        TmpStyleHolder1.PosStyleType_m_SolidColor = LClr

    End Sub
    ''' <summary>
    ''' Uses the keys "WindowState", "Width", "Height", "Left" and "Top" under ProductName. It reads
    ''' only what SaveFormSizeAndLocation1 wrote, not the keys of SaveFormSizeAndLocation.
    ''' </summary>
    Public Sub LoadFormSizeAndLocation1(ByRef l_Frm As System.Windows.Forms.Form)
        'land Sub : LoadFormSizeAndLocation
        'Description : Load/Set Form size and location saved by SaveFormSizeAndLocation sub
        'special References: SaveFormSizeAndLocation
        'First created : 2009_19_Jun
        'Last modifed : 2009_19_Jun
        On Error Resume Next
        ' The default 'Empty' is not numeric, so a missing key is skipped; each setting is read
        ' once for the test and again for the value. On Error Resume Next lets a failing line fall
        ' through to the next one.
        If IsNumeric(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "WindowState", "Empty")) Then l_Frm.WindowState = CInt(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "WindowState", "Empty"))
        If IsNumeric(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Width", "Empty")) Then l_Frm.Width = CInt(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Width", "Empty"))
        If IsNumeric(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Height", "Empty")) Then l_Frm.Height = CInt(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Height", "Empty"))
        If IsNumeric(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Left", "Empty")) Then l_Frm.Left = CInt(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Left", "Empty"))
        If IsNumeric(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Top", "Empty")) Then l_Frm.Top = CInt(GetSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Top", "Empty"))
        LoadSplitterInfo(l_Frm, l_Frm.Name)
    End Sub
    Public Sub SaveFormSizeAndLocation1(ByRef l_Frm As System.Windows.Forms.Form)
        ' CStr of the enum gives its number, which LoadFormSizeAndLocation1 needs to pass
        ' IsNumeric.
        SaveSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "WindowState", CStr(l_Frm.WindowState))
        SaveSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Width", CStr(l_Frm.Width))
        SaveSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Height", CStr(l_Frm.Height))
        SaveSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Left", CStr(l_Frm.Left))
        SaveSetting(System.Windows.Forms.Application.ProductName, l_Frm.Name, "Top", CStr(l_Frm.Top))
        SaveFormSplittersInfo(l_Frm, l_Frm.Name)
    End Sub
    ''' <summary>
    ''' Walks the control tree, descending only through group boxes, tab controls and pages, split
    ''' containers and their panels; controls inside any other container are not visited. Each
    ''' SplitContainer's distance is saved under its Name plus a suffix for its orientation, so two
    ''' split containers with the same Name in one form share a key.
    ''' </summary>
    Public Sub SaveFormSplittersInfo(ByRef l_Frm As Object, ByVal SaveKeyName As String)
        Dim l_A As System.Windows.Forms.Control
        For Each l_A In l_Frm.Controls
            If TypeOf l_A Is System.Windows.Forms.GroupBox _
                Or TypeOf l_A Is System.Windows.Forms.TabControl _
                Or TypeOf l_A Is System.Windows.Forms.TabPage _
                Or TypeOf l_A Is System.Windows.Forms.SplitContainer _
                Or TypeOf l_A Is System.Windows.Forms.SplitterPanel _
                Then
                SaveFormSplittersInfo(l_A, SaveKeyName)

            End If

            If TypeOf l_A Is System.Windows.Forms.SplitContainer Then
                With CType((l_A), System.Windows.Forms.SplitContainer)
                    If .Orientation = System.Windows.Forms.Orientation.Horizontal Then
                        SaveSetting(Application.ProductName, SaveKeyName, .Name & ".SplitterDistanceH", CStr(.SplitterDistance))
                    Else
                        SaveSetting(Application.ProductName, SaveKeyName, .Name & ".SplitterDistanceV", CStr(.SplitterDistance))

                    End If

                End With
            End If

        Next
    End Sub

    ''' <summary>
    ''' Mirror of SaveFormSplittersInfo with the same tree walk and keys. The current distance is
    ''' the default, so a missing key leaves it as it is; a stored non-numeric value makes CInt
    ''' throw to the caller. A container's own distance is set before its children are visited.
    ''' </summary>
    Public Sub LoadSplitterInfo(ByRef l_Frm As Object, ByVal SaveKeyName As String)

        Dim l_A As System.Windows.Forms.Control
        For Each l_A In l_Frm.Controls
            If TypeOf l_A Is System.Windows.Forms.SplitContainer Then
                With CType((l_A), System.Windows.Forms.SplitContainer)
                    If .Orientation = System.Windows.Forms.Orientation.Horizontal Then
                        .SplitterDistance = CInt(GetSetting(Application.ProductName, SaveKeyName, .Name & ".SplitterDistanceH", CStr(.SplitterDistance)))
                    Else
                        .SplitterDistance = CInt(GetSetting(Application.ProductName, SaveKeyName, .Name & ".SplitterDistanceV", CStr(.SplitterDistance)))
                    End If
                End With
            End If

            If TypeOf l_A Is System.Windows.Forms.GroupBox _
                Or TypeOf l_A Is System.Windows.Forms.TabControl _
                Or TypeOf l_A Is System.Windows.Forms.TabPage _
                 Or TypeOf l_A Is System.Windows.Forms.SplitContainer _
                 Or TypeOf l_A Is System.Windows.Forms.SplitterPanel _
                 Then
                LoadSplitterInfo(l_A, SaveKeyName)

            End If

        Next


    End Sub


    Public Function FormIsOutOfScreen(ByRef l_Frm As System.Windows.Forms.Form) As Boolean
        'land Function : FormIsOutOfScreen
        'Description : Test if a given form point of screen is in the portal ...
        'First created : 2010_6_Apr
        'Last modifed : 2010_6_Apr
        FormIsOutOfScreen = False

        ' Only the right and bottom edges are tested, against the working area of the form's screen.
        ' Negative Left or Top is not detected.
        If l_Frm.Left + l_Frm.Width > Screen.FromControl(l_Frm).WorkingArea.Right Then
            FormIsOutOfScreen = True
        ElseIf l_Frm.Top + l_Frm.Height > Screen.FromControl(l_Frm).WorkingArea.Bottom Then
            FormIsOutOfScreen = True
        End If

    End Function


    ''' <summary>
    ''' Pulls the form left or up so its right and bottom edges sit on the working area's edges.
    ''' Example: with the working area's right at 1920, a form at left 1500 with width 600 moves to
    ''' left 1320. Overflow past the left or top edge is not changed.
    ''' </summary>
    Public Sub MoveFormIntoScreenBounds(ByRef l_Frm As System.Windows.Forms.Form)
        'land Sub : MoveFormIntoScreenBounds
        'Description : Move form into screen bounds ...
        'First created : 2010_6_Apr
        'Last modifed : 2010_6_Apr

        Dim l_WorkArea As System.Drawing.Rectangle = Screen.FromControl(l_Frm).WorkingArea
        If l_Frm.Left + l_Frm.Width > l_WorkArea.Right Then
            l_Frm.Left = l_WorkArea.Right - l_Frm.Width
        End If

        If l_Frm.Top + l_Frm.Height > l_WorkArea.Bottom Then
            l_Frm.Top = l_WorkArea.Bottom - l_Frm.Height
        End If

    End Sub

    ''' <summary>
    ''' Selects the first item whose ClsPPPComboItem Value equals l_ItemValue, compared late-bound
    ''' as Object; with no match the selection is left as it was.
    ''' </summary>
    Public Sub SearchPPPComboItemValue(ByRef l_Cmb As System.Windows.Forms.ComboBox, ByVal l_ItemValue As Object)

        If l_Cmb.Items Is Nothing = True Then Exit Sub

        Dim I As Integer
        For I = 0 To l_Cmb.Items.Count - 1

            If TypeOf (l_Cmb.Items(I)) Is ClsPPPComboItem Then
                If CType(l_Cmb.Items(I), ClsPPPComboItem).Value = l_ItemValue Then
                    l_Cmb.SelectedIndex = I : Exit Sub
                End If
            End If


        Next

    End Sub

    ''' <summary>
    ''' Checks every drop-down item whose Tag value matches and unchecks the others, so several
    ''' equal values all end up checked. Items whose Tag is a ClsPPPComboItem must be
    ''' ToolStripMenuItem, or the cast fails.
    ''' </summary>
    Public Sub SearchPPPComboItemValue(ByRef l_TSDropDownButton As System.Windows.Forms.ToolStripDropDownButton, ByVal l_ItemValue As Object)

        If l_TSDropDownButton.DropDownItems Is Nothing = True Then Exit Sub

        Dim I As Integer
        For I = 0 To l_TSDropDownButton.DropDownItems.Count - 1

            If TypeOf (l_TSDropDownButton.DropDownItems(I).Tag) Is ClsPPPComboItem Then
                If CType(l_TSDropDownButton.DropDownItems(I).Tag, ClsPPPComboItem).Value = l_ItemValue Then
                    CType(l_TSDropDownButton.DropDownItems(I), System.Windows.Forms.ToolStripMenuItem).Checked = True
                Else
                    CType(l_TSDropDownButton.DropDownItems(I), System.Windows.Forms.ToolStripMenuItem).Checked = False
                End If
            End If


        Next

    End Sub

    ''' <summary>
    ''' Fills a new collection from the saved ratio list: the pixel list for Pixels, the inch list
    ''' otherwise. Entries are comma-separated as width-height or width-height-label, and any other
    ''' entry is skipped. For Centimeters the inch values are multiplied by 2.54, so '4-6' becomes
    ''' 10.16 by 15.24; results come back through l_Clc.
    ''' </summary>
    Public Function GetCropFieldsList(ByRef l_Clc As Collection, Optional ByVal l_UnitsName As EnumUnitsName = EnumUnitsName.Inches)
        'land Function : GetCropFieldsList
        'Description : Fond in settings crop fields ...
        l_Clc = Nothing : l_Clc = New Collection

        'Get Recently used fields ... 
        Dim l_FieldsClassic() As String
        Dim l_FeildStr As String = ""
        Select Case l_UnitsName
            Case EnumUnitsName.Pixels
                l_FeildStr = My.Settings.CropRatiosPixels
            Case Else
                l_FeildStr = My.Settings.CropRatiosInches

        End Select

        l_FieldsClassic = Split(l_FeildStr, ",")
        Dim I As Integer
        Dim l_2value() As String
        For I = 0 To UBound(l_FieldsClassic)
            l_2value = Split(l_FieldsClassic(I), "-")
            ' Two or three parts: a third part becomes the label, otherwise the label is empty.
            If UBound(l_2value) = 1 Or UBound(l_2value) = 2 Then
                If IsNumeric(l_2value(0)) = True And IsNumeric(l_2value(1)) = True Then
                    'Correct value ...
                    If l_UnitsName = EnumUnitsName.Centimeters Then
                        'Convert inches to centimeters ...
                        l_2value(0) = CDbl(l_2value(0)) * 2.54 : l_2value(1) = CDbl(l_2value(1)) * 2.54
                    End If
                    Dim l_CropField As ClsCropRatioField
                    If UBound(l_2value) = 2 Then
                        l_CropField = New ClsCropRatioField(CSng(l_2value(0)), CSng(l_2value(1)), l_UnitsName, l_2value(2))
                    Else
                        l_CropField = New ClsCropRatioField(CSng(l_2value(0)), CSng(l_2value(1)), l_UnitsName, "")
                    End If
                    l_Clc.Add(l_CropField)
                    l_CropField = Nothing
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Eight channel items in a fixed order; the first four are labelled with their enum names and
    ''' the rest with fixed text. FillChannelToolStripDropdown builds the same list for a drop-down
    ''' button.
    ''' </summary>
    Public Sub FillChannelCombo(ByRef l_Cmb As System.Windows.Forms.ComboBox)

        l_Cmb.Items.Clear()

        'ByVal l_LabelString As String, ByVal l_Value As Object
        Dim l_PPPComboItem As New ClsPPPComboItem(PPPCustomCurveChannel.Brightness.ToString(), PPPCustomCurveChannel.Brightness)
        l_Cmb.Items.Add(l_PPPComboItem) : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem(PPPCustomCurveChannel.Red.ToString(), PPPCustomCurveChannel.Red)
        l_Cmb.Items.Add(l_PPPComboItem) : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem(PPPCustomCurveChannel.Green.ToString(), PPPCustomCurveChannel.Green)
        l_Cmb.Items.Add(l_PPPComboItem) : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem(PPPCustomCurveChannel.Blue.ToString(), PPPCustomCurveChannel.Blue)
        l_Cmb.Items.Add(l_PPPComboItem) : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem("Alpha (Transparency)", PPPCustomCurveChannel.Alpha)
        l_Cmb.Items.Add(l_PPPComboItem) : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem("Hue (Tint)", PPPCustomCurveChannel.Hue)
        l_Cmb.Items.Add(l_PPPComboItem) : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem("Saturation", PPPCustomCurveChannel.Sat)
        l_Cmb.Items.Add(l_PPPComboItem) : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem("Luminance", PPPCustomCurveChannel.Lum)
        l_Cmb.Items.Add(l_PPPComboItem) : l_PPPComboItem = Nothing

    End Sub
    ''' <summary>
    ''' Each drop-down item shows the item's text and carries the ClsPPPComboItem in its Tag, where
    ''' the drop-down overload of SearchPPPComboItemValue looks for it.
    ''' </summary>
    Public Sub FillChannelToolStripDropdown(ByRef l_TSDropdown As System.Windows.Forms.ToolStripDropDownButton)

        l_TSDropdown.DropDownItems.Clear()

        'ByVal l_LabelString As String, ByVal l_Value As Object
        Dim l_PPPComboItem As New ClsPPPComboItem(PPPCustomCurveChannel.Brightness.ToString(), PPPCustomCurveChannel.Brightness)
        l_TSDropdown.DropDownItems.Add(l_PPPComboItem.ToString()).Tag = l_PPPComboItem : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem(PPPCustomCurveChannel.Red.ToString(), PPPCustomCurveChannel.Red)
        l_TSDropdown.DropDownItems.Add(l_PPPComboItem.ToString()).Tag = l_PPPComboItem : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem(PPPCustomCurveChannel.Green.ToString(), PPPCustomCurveChannel.Green)
        l_TSDropdown.DropDownItems.Add(l_PPPComboItem.ToString()).Tag = l_PPPComboItem : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem(PPPCustomCurveChannel.Blue.ToString(), PPPCustomCurveChannel.Blue)
        l_TSDropdown.DropDownItems.Add(l_PPPComboItem.ToString()).Tag = l_PPPComboItem : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem("Alpha (Transparency)", PPPCustomCurveChannel.Alpha)
        l_TSDropdown.DropDownItems.Add(l_PPPComboItem.ToString()).Tag = l_PPPComboItem : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem("Hue (Tint)", PPPCustomCurveChannel.Hue)
        l_TSDropdown.DropDownItems.Add(l_PPPComboItem.ToString()).Tag = l_PPPComboItem : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem("Saturation", PPPCustomCurveChannel.Sat)
        l_TSDropdown.DropDownItems.Add(l_PPPComboItem.ToString()).Tag = l_PPPComboItem : l_PPPComboItem = Nothing

        l_PPPComboItem = New ClsPPPComboItem("Luminance", PPPCustomCurveChannel.Lum)
        l_TSDropdown.DropDownItems.Add(l_PPPComboItem.ToString()).Tag = l_PPPComboItem : l_PPPComboItem = Nothing

    End Sub
    ''' <summary>
    ''' fpos project files are loaded through ClsPPPImageHolder and rendered at their full size into
    ''' the function's result; any other file is opened as a Bitmap. A failed project load or a
    ''' failed open returns Nothing. A Bitmap opened from a path keeps the file locked until it is
    ''' disposed.
    ''' </summary>
    Public Function LoadImageFromFileToBimap(ByVal l_ImagePath As String) As Bitmap
        If LCase(GetFileExt(l_ImagePath)) = LCase("fpos") Then
            Dim l_PPPImageHolder As ClsPPPImageHolder = New ClsPPPImageHolder
            If l_PPPImageHolder.LoadProject_FPOSver_1XX(l_ImagePath, "", True) = False Then Exit Function
            l_PPPImageHolder.RenderImageIntoBitmap(LoadImageFromFileToBimap, 0, 0, l_PPPImageHolder.ImageRealWidth, l_PPPImageHolder.ImageRealHeight, 1, True, False, False)
            l_PPPImageHolder = Nothing
        Else
            Try
                LoadImageFromFileToBimap = New Bitmap(l_ImagePath)
            Catch ex As Exception

            End Try
        End If
    End Function

    ''' <summary>
    ''' Euclid's algorithm on absolute values: 12 and 18 give remainders 12, then 6, then 0,
    ''' returning 6. A y of 0 makes the first Mod divide by zero.
    ''' </summary>
    Public Function GCF(ByVal x As Integer, ByVal y As Integer) As Integer
        x = Math.Abs(x)
        y = Math.Abs(y)
        Do
            Dim r As Integer = x Mod y
            If r = 0 Then
                Return y
            End If
            x = y
            y = r
        Loop
    End Function

    ''' <summary>
    ''' Writes d as its whole part, a space and a reduced fraction of its decimal digits: 2.75 gives
    ''' 75 over 100 with common factor 25, so '2 3/4'. The string form of d must contain a '.'
    ''' followed by digits for the splits to work.
    ''' </summary>
    Public Function GetFraction(ByVal d As Double) As String


        Dim num As Double = 1
        Dim denum As Double = 10


        Dim strByRef As String = d.ToString()
        Dim denominator As Integer = num * denum ^ (strByRef.Split("."c)(1).Length())

        Dim strNum As String = d.ToString()
        Dim numerator As Integer = CInt(strNum.Split("."c)(1))

        Dim dividendum As Integer = numerator
        Dim divisor As Integer = denominator

        Dim commonFactor As Integer = 0
        ' Euclid's algorithm again, leaving the greatest common factor in dividendum.
        Do While divisor <> 0

            commonFactor = divisor
            divisor = dividendum Mod divisor
            dividendum = commonFactor
        Loop

        Dim i As String = d.ToString()
        Dim n As String = i.Split("."c)(0)

        Dim strResult As String = n & " " & CStr(numerator / dividendum) & "/" & CStr(denominator / dividendum)

        Return strResult

    End Function

    Public Function PasswordInputBox(Optional ByVal PromptText As String = "", Optional ByVal TitleText As String = "") As String

        Dim l_FrmPasswordInput As FrmPasswordInput = New FrmPasswordInput()

        PasswordInputBox = l_FrmPasswordInput.PasswordInput(PromptText, TitleText)
        l_FrmPasswordInput = Nothing


    End Function
    ''' <summary>
    ''' Names over 20 characters keep their first 15 characters plus the part from the last
    ''' backslash: 'C:\Images\Holiday\Beach\photo.png' becomes 'C:\Images\Holid...\photo.png'.
    ''' Without a backslash past position 3 the first 25 characters and an ellipsis are kept.
    ''' </summary>
    Public Function AutoEllipsis(ByVal filename) As String
        If Len(filename) > 20 Then
            Dim slashIndex As Integer
            slashIndex = InStrRev(filename, "\")
            If slashIndex > 3 Then
                AutoEllipsis = Mid(filename, 1, 15) & "..." & Mid(filename, slashIndex)
            Else
                AutoEllipsis = Mid(filename, 1, 25) & "..."
            End If
        Else
            AutoEllipsis = filename
        End If

    End Function

    ''' <summary>
    ''' Besides the platform's invalid path characters it rejects slashes, the colon, wildcards,
    ''' quotes, angle brackets and the pipe, so only a bare name passes: 'a.png' gives True and
    ''' 'C:\a.png' gives False. Nothing gives False and an empty string gives True.
    ''' </summary>
    Public Function IsValidFileNameOrPath(ByVal name As String) As Boolean
        If name Is Nothing Then Return False

        ' Check for invalid filename chars
        For Each badChar As Char In System.IO.Path.GetInvalidPathChars
            If InStr(name, badChar) > 0 Then Return False
        Next

        ' Check for a "hidden" invalid filename char
        ' On XP, you can't have a filename/foldername ending with
        ' a space this is not returned by System.IO.Path.GetInvalidPathChars
        If InStr(name, "/") > 0 Then Return False
        If InStr(name, "\") > 0 Then Return False
        If InStr(name, ":") > 0 Then Return False
        If InStr(name, "*") > 0 Then Return False
        If InStr(name, "?") > 0 Then Return False
        If InStr(name, """") > 0 Then Return False
        If InStr(name, "<") > 0 Then Return False
        If InStr(name, ">") > 0 Then Return False
        If InStr(name, "|") > 0 Then Return False

        ' if you made it this far, then the filename checks out
        Return True

    End Function

    ''' <summary>
    ''' Puts each character on its own line, each followed by CrLf: 'ab' gives a, CrLf, b, CrLf.
    ''' Text of one character or less returns Nothing.
    ''' </summary>
    Private Function GetVertcalText(ByVal l_Text As String) As String

        If Len(l_Text) > 1 Then
            GetVertcalText = ""
            Dim I As Integer
            For I = 1 To Len(l_Text)
                GetVertcalText = GetVertcalText & Mid(l_Text, I, 1) & vbCrLf
            Next
        End If

    End Function


End Module
