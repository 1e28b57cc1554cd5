' Stores a color gradient as an ordered Collection of Cls2010AnuClr stops, each holding red, green
' and blue channels, an opacity in percent (0–100) and a position PointX in percent (0–100). Stops
' are filled by the two- and three-color setters, by copying another collection, or by parsing one
' of three text formats: the tagged format of GetClassDataToString and SetClassDataFromString, the
' splitter-delimited _OLDVB6 string, or a plain Input-read file. Callers read the gradient back
' either by sampling one position with GetGradPointParms or as parallel color and position arrays
' for GDI+ color blends, where positions are scaled to 0..1 and can repeat over several cycles.
' GetGradPrevBMP renders two cached preview bitmaps, one for color and one gray for opacity, and
' merges them into a 32-bit ARGB image. The sampling routines expect stops in ascending PointX
' order, and the array builders expect ClcGrd to be non-empty.
Option Explicit On 
Public Class Cls2010Gradient
    ''' <summary>
    ''' Selects how the GetColorsArrayARGB routines encode each entry: Normal keeps the stop alpha,
    ''' optionally scaled by SetCustomAlpha; RGB_to_ARGB_A255 forces alpha to 255;
    ''' As_Gray_From_Alpha writes an opaque gray whose channels carry the alpha value ANDed with the
    ''' per-channel masks.
    ''' </summary>
    Enum GdiP_ARGB_Type
        GdiP_ARGB_Normal
        GdiP_RGB_to_ARGB_A255
        GdiP_ARGB_As_Gray_From_Alpha
    End Enum
    ''' <summary>
    ''' 1-based collection of stops. Each setter and loader replaces it with a new Collection
    ''' instead of clearing it, so a reference held by a caller keeps the old stops. Edits made
    ''' directly to it do not refresh the preview caches.
    ''' </summary>
    Public ClcGrd As Collection
    ''' <summary>
    ''' Set to the loaded path only by LoadGradient_OLDVB6 and copied by the clone methods. Every
    ''' in-memory setter resets it to empty, and loading the tagged format through LoadGradient
    ''' leaves it unchanged.
    ''' </summary>
    Public GradFilePath As String
    '   CACHE MEMBERS :
    ' Grad Preview Image has 2 cache images:
    ' 1 for the Composed Colors (InPrevGrad)
    ' 1 for the Alpha Composed Gradients (GradPrevBMP_ALPHA)
    Public Const ClsGradientInfoStringItemSplitter = "<CGRD_IS>"
    ''' <summary>
    ''' In the tagged format the item splitter ends each name/value pair and the value splitter
    ''' separates a name from its value. Both are also passed to CreatePPPInfoStrHeader, so a value
    ''' must never contain either tag.
    ''' </summary>
    Public Const ClsGradientInfoStringValueSplitter = "<CGRD_vS>"

    ''' <summary>
    ''' Writes the tagged format, preview images included. The old file is deleted first because a
    ''' Binary-mode FilePut writes from the start without truncating, so a shorter string would
    ''' otherwise leave stale bytes at the end. A failed delete is silently ignored.
    ''' </summary>
    Public Sub SaveGradient(ByVal TmpFileName As String)
        Dim TmpStr As String
        Dim IgrErr As Exception
        If MdlMain.IsFileExist(TmpFileName) = True Then
            Try
                FileIO.FileSystem.DeleteFile(TmpFileName)
            Catch IgrErr
            End Try
        End If
        ' Passing True makes GetClassDataToString re-render both preview caches and embed them, so
        ' saving also refreshes the previews.
        TmpStr = GetClassDataToString(True)
        ' File number 1 is hard-coded here and in the loaders, so none of them may run while
        ' another routine holds number 1 open.
        FileOpen(1, TmpFileName, OpenMode.Binary)
        ' In Binary mode a variable-length string is written without a length descriptor, which is
        ' why LoadGradient sizes its read buffer from the file length.
        FilePut(1, TmpStr)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Tries the tagged format first and falls back to the plain Input format when the parser
    ''' returns False or throws. A missing file leaves the gradient unchanged.
    ''' </summary>
    Public Sub LoadGradient(ByVal TmpFileName As String)
        Dim TmpStr As String
        If Not MdlMain.IsFileExist(TmpFileName) Then
            Exit Sub
        End If
        FileOpen(1, TmpFileName, OpenMode.Binary)
        ' FileGet fills exactly as many characters as the string already holds, so the buffer is
        ' pre-sized to the whole file length.
        TmpStr = Space(CInt(LOF(1)))
        FileGet(1, TmpStr)
        FileClose(1)
        Try
            ' The fallback reopens the file from the start in Input mode and rebuilds ClcGrd from
            ' scratch, so stops half-built by a failed tagged parse are discarded.
            If SetClassDataFromString(TmpStr) = False Then
                LoadGradient_OLDVB6(TmpFileName)
            End If
        Catch IgrErr As Exception
            LoadGradient_OLDVB6(TmpFileName)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a stop count followed by five values per stop, in the order red, green, blue, opacity
    ''' and PointX, as successive Input fields. Each value is read as text and converted with CLng
    ''' or CDbl.
    ''' </summary>
    Public Sub LoadGradient_OLDVB6(ByVal TmpFileName As String)
        Dim TmpStr As String
        Dim cnt As Long
        Dim TmpLng As Long
        Dim TmpVarStr As String
        Dim TmpGrc As Cls2010AnuClr

        If Not MdlMain.IsFileExist(TmpFileName) Then
            Exit Sub
        End If

        ' ClcGrd is replaced before reading begins, so if a read fails the Finally block still
        ' closes the file, the exception propagates, and ClcGrd holds only the stops read so far.
        ClcGrd = Nothing
        ClcGrd = New Collection
        TmpVarStr = ""

        FileOpen(1, TmpFileName, OpenMode.Input)
        Try
        Input(1, TmpLng)
        ' A count of zero or less skips the loop and leaves an empty gradient.
        For cnt = 1 To TmpLng
            TmpGrc = New Cls2010AnuClr
            Input(1, TmpVarStr) : TmpGrc.Rch = CLng(TmpVarStr)
            Input(1, TmpVarStr) : TmpGrc.Gch = CLng(TmpVarStr)
            Input(1, TmpVarStr) : TmpGrc.Bch = CLng(TmpVarStr)
            Input(1, TmpVarStr) : TmpGrc.PointOpacity = CDbl(TmpVarStr)
            Input(1, TmpVarStr) : TmpGrc.PointX = CDbl(TmpVarStr)
            ClcGrd.Add(TmpGrc)
            TmpGrc = Nothing
        Next cnt
        Finally
            FileClose(1)
        End Try

        ' Reached only when every stop was read, so the path is recorded only for a complete load.
        GradFilePath = TmpFileName

    End Sub
    ''' <summary>
    ''' Copies references: Collection.Add stores the same Cls2010AnuClr instances, so both gradients
    ''' share stop objects, and editing a stop's fields in one shows in the other. CloneGradTo makes
    ''' independent copies instead.
    ''' </summary>
    Public Sub DuplicateGradient(ByRef SrcGradient As Collection)
        Dim cnt As Long
        ClcGrd = Nothing
        ClcGrd = New Collection
        For cnt = 1 To SrcGradient.Count
            ClcGrd.Add(SrcGradient(cnt))
        Next cnt
        GradFilePath = ""
    End Sub

    ''' <summary>
    ''' Colors are VB RGB values that GetRGB splits into channels. Opacities are 0–255 and are
    ''' stored as percent, so 128 becomes 128/255*100, about 50.2. The two stops are placed at
    ''' PointX 0 and 100.
    ''' </summary>
    Public Sub Set2ColorsLinearGradients(ByVal BackColor As Long, _
                                         ByVal ForeColor As Long, _
                                         Optional ByVal BackColorOpacity As Long = 255, _
                                         Optional ByVal ForeColorOpacity As Long = 255 _
                                          )
        Dim Rintust As Long, Gintust As Long, Bintust As Long
        Dim TmpGrc As Cls2010AnuClr

        ClcGrd = Nothing
        ClcGrd = New Collection
        'BackColor
        GetRGB(BackColor, Rintust, Gintust, Bintust)
        TmpGrc = New Cls2010AnuClr
        TmpGrc.Rch = Rintust
        TmpGrc.Gch = Gintust
        TmpGrc.Bch = Bintust
        ' LimitValue keeps the percent within 0..100 even when a caller passes an opacity above
        ' 255 or below 0.
        TmpGrc.PointOpacity = LimitValue(BackColorOpacity / 255 * 100, 0, 100)
        TmpGrc.PointX = 0
        ClcGrd.Add(TmpGrc)
        TmpGrc = Nothing
        'ForeColor
        GetRGB(ForeColor, Rintust, Gintust, Bintust)
        TmpGrc = New Cls2010AnuClr
        TmpGrc.Rch = Rintust
        TmpGrc.Gch = Gintust
        TmpGrc.Bch = Bintust
        TmpGrc.PointOpacity = LimitValue(ForeColorOpacity / 255 * 100, 0, 100)
        TmpGrc.PointX = 100
        ClcGrd.Add(TmpGrc)
        TmpGrc = Nothing

        GradFilePath = ""
    End Sub
    ''' <summary>
    ''' Packs each Color's channels into a VB RGB value and passes its A channel as the opacity, so
    ''' A = 255 becomes 100 percent.
    ''' </summary>
    Public Sub Set2ColorsLinearGradients(ByVal BackColorARGB As System.Drawing.Color, _
                                         ByVal ForeColor As System.Drawing.Color _
                                          )
        Call Set2ColorsLinearGradients(RGB(BackColorARGB.R, BackColorARGB.G, BackColorARGB.B), RGB(ForeColor.R, ForeColor.G, ForeColor.B), BackColorARGB.A, ForeColor.A)
    End Sub

    ''' <summary>
    ''' Works like the two-color setter, with a third stop placed exactly halfway.
    ''' </summary>
    Public Sub Set3ColorsLinearGradients(ByVal BackColor As Long, _
                                         ByVal MiddleColor As Long, _
                                         ByVal ForeColor As Long, _
                                         Optional ByVal BackColorOpacity As Long = 255, _
                                         Optional ByVal MiddleColorOpacity As Long = 255, _
                                         Optional ByVal ForeColorOpacity As Long = 255 _
                                          )
        Dim Rintust As Long, Gintust As Long, Bintust As Long
        Dim TmpGrc As Cls2010AnuClr

        ClcGrd = Nothing
        ClcGrd = New Collection
        'BackColor
        GetRGB(BackColor, Rintust, Gintust, Bintust)
        TmpGrc = New Cls2010AnuClr
        TmpGrc.Rch = Rintust
        TmpGrc.Gch = Gintust
        TmpGrc.Bch = Bintust
        TmpGrc.PointOpacity = LimitValue(BackColorOpacity / 255 * 100, 0, 100)
        TmpGrc.PointX = 0
        ClcGrd.Add(TmpGrc)
        TmpGrc = Nothing
        'MiddleColorColor
        GetRGB(MiddleColor, Rintust, Gintust, Bintust)
        TmpGrc = New Cls2010AnuClr
        TmpGrc.Rch = Rintust
        TmpGrc.Gch = Gintust
        TmpGrc.Bch = Bintust
        TmpGrc.PointOpacity = LimitValue(MiddleColorOpacity / 255 * 100, 0, 100)
        ' The middle stop sits at 50, so the two halves of the gradient have equal length.
        TmpGrc.PointX = 50
        ClcGrd.Add(TmpGrc)
        TmpGrc = Nothing
        'ForeColor
        GetRGB(ForeColor, Rintust, Gintust, Bintust)
        TmpGrc = New Cls2010AnuClr
        TmpGrc.Rch = Rintust
        TmpGrc.Gch = Gintust
        TmpGrc.Bch = Bintust
        TmpGrc.PointOpacity = LimitValue(ForeColorOpacity / 255 * 100, 0, 100)
        TmpGrc.PointX = 100
        ClcGrd.Add(TmpGrc)
        TmpGrc = Nothing
        GradFilePath = ""
    End Sub
    ''' <summary>
    ''' Same conversion as the two-color Color overload: RGB is packed and each A channel becomes
    ''' that stop's opacity.
    ''' </summary>
    Public Sub Set3ColorsLinearGradients(ByVal BackColor As System.Drawing.Color, _
                                         ByVal MiddleColor As System.Drawing.Color, _
                                         ByVal ForeColor As System.Drawing.Color _
                                          )

        Call Set3ColorsLinearGradients(RGB(BackColor.R, BackColor.G, BackColor.B), RGB(MiddleColor.R, MiddleColor.G, MiddleColor.B), RGB(ForeColor.R, ForeColor.G, ForeColor.B), BackColor.A, MiddleColor.A, ForeColor.A)

    End Sub

    ''' <summary>
    ''' Samples the gradient at GrdPoint on a scale of 0..GrdLn and returns the color through
    ''' whichever ByRef outputs the caller supplies: a VB RGB value, alpha 0..255, separate channels
    ''' and a signed GDI+ ARGB integer. GrdLn and GrdPoint are ByVal, so the clamping below changes
    ''' only the local copies.
    ''' </summary>
    Public Sub GetGradPointParms(ByVal GrdLn As Long, _
                                 ByVal GrdPoint As Long, _
                                 Optional ByRef GrdClr As Long = 0, _
                                 Optional ByRef OpcVal As Long = 0, _
                                 Optional ByRef GrdClrR As Long = 0, _
                                 Optional ByRef GrdClrG As Long = 0, _
                                 Optional ByRef GrdClrB As Long = 0, _
                                 Optional ByRef GrdClrARGB As Long = 0, _
                                 Optional ByVal Grad_Continues As Boolean = False _
                                 )

        Dim TmpRch3 As Long
        Dim TmpGch3 As Long
        Dim TmpBch3 As Long
        Dim TmpOpc3 As Long
        Dim TmpRch4 As Long
        Dim TmpGch4 As Long
        Dim TmpBch4 As Long
        Dim TmpOpc4 As Long
        Dim TmpAccumOpc As Long
        Dim TotRchDiff As Double
        Dim TotGchDiff As Double
        Dim TotBchDiff As Double
        Dim TmpOpcDiff As Double
        Dim TmpRch As Long
        Dim TmpGch As Long
        Dim TmpBch As Long
        Dim TmpCnt As Integer
        Dim LastPointVal As Double
        Dim NextPointVal As Double
        Dim AlphaLimLo As Double
        Dim AlphaLimHi As Double
        Dim DestClrR As Long
        Dim DestClrG As Long
        Dim DestClrB As Long
        Dim GrdACur As Double

        ' With no collection, all outputs keep the values the caller passed in.
        If ClcGrd Is Nothing Then Exit Sub

        ' Avoids division by zero in the percent conversion.
        If GrdLn = 0 Then GrdLn = 1
        ' Without Grad_Continues, the point is clamped to 0..GrdLn. With it, the point wraps
        ' through the Mod steps below.
        If Grad_Continues = False Then
            If GrdPoint < 0 Then GrdPoint = 0
            If GrdPoint > GrdLn Then GrdPoint = GrdLn
        End If
        ' Wrap example: GrdLn 499 and GrdPoint 600 give 600 Mod 499 = 101. GrdPoint equal to GrdLn
        ' is not wrapped and samples the end of the gradient.
        If GrdPoint > GrdLn Then
            GrdPoint = GrdPoint Mod GrdLn
        End If
        ' Negative wrap example: GrdLn 499 and GrdPoint -50 give a Mod result of -50, and adding
        ' GrdLn gives 449.
        If GrdPoint < 0 Then
            GrdPoint = GrdPoint Mod GrdLn
            GrdPoint = GrdLn + GrdPoint
        End If

        ' Finds the first pair of neighboring stops whose scaled positions bracket the point. If
        ' no pair matches, the variables keep the values of the last pair, so the last segment is
        ' extrapolated and then clamped. With fewer than two stops the loop never runs and every
        ' value stays zero.
        For TmpCnt = 1 To ClcGrd.Count - 1
            TmpRch3 = ClcGrd(TmpCnt).Rch
            TmpGch3 = ClcGrd(TmpCnt).Gch
            TmpBch3 = ClcGrd(TmpCnt).Bch
            LastPointVal = ClcGrd(TmpCnt).PointX
            TmpOpc3 = ClcGrd(TmpCnt).PointOpacity

            AlphaLimLo = GrdLn * (LastPointVal / 100)

            TmpRch4 = ClcGrd(TmpCnt + 1).Rch
            TmpGch4 = ClcGrd(TmpCnt + 1).Gch
            TmpBch4 = ClcGrd(TmpCnt + 1).Bch
            NextPointVal = ClcGrd(TmpCnt + 1).PointX
            TmpOpc4 = ClcGrd(TmpCnt + 1).PointOpacity

            AlphaLimHi = GrdLn * (NextPointVal / 100)
            ' The inclusive bounds mean a point exactly on a shared stop is handled by the earlier
            ' segment.
            If (GrdPoint >= AlphaLimLo And GrdPoint <= AlphaLimHi) Then
                Exit For
            End If

        Next TmpCnt

        ' Converts percent opacity to 0..255. Assigning to Long rounds, so 50 percent, which is
        ' 127.5, becomes 128.
        TmpOpc3 = (TmpOpc3 / 100 * 255)
        TmpOpc4 = (TmpOpc4 / 100 * 255)

        DestClrR = TmpRch3
        DestClrG = TmpGch3
        DestClrB = TmpBch3
        GrdACur = TmpOpc3

        ' Per-percent slopes of the segment. Two adjacent stops with the same PointX make this
        ' divisor zero.
        TotRchDiff = ((TmpRch4 - TmpRch3) / (NextPointVal - LastPointVal))
        TotGchDiff = ((TmpGch4 - TmpGch3) / (NextPointVal - LastPointVal))
        TotBchDiff = ((TmpBch4 - TmpBch3) / (NextPointVal - LastPointVal))
        TmpOpcDiff = ((TmpOpc4 - TmpOpc3) / (NextPointVal - LastPointVal))
        Dim GrdP As Double
        ' Interpolation works in percent space. Example: stops with red 255 at 0 and 0 at 100,
        ' GrdLn 200 and GrdPoint 50 give GrdP 25. The slope is -2.55, so red = 255 - 63.75 =
        ' 191.25, stored as 191.
        GrdP = ((GrdPoint / GrdLn * 100))
        ' The Double results are rounded on assignment to Long, then clamped to 0..255 below.
        TmpRch = ((((GrdP - LastPointVal) * TotRchDiff) + DestClrR))
        TmpGch = ((((GrdP - LastPointVal) * TotGchDiff) + DestClrG))
        TmpBch = ((((GrdP - LastPointVal) * TotBchDiff) + DestClrB))
        TmpAccumOpc = ((((GrdP - LastPointVal) * TmpOpcDiff) + GrdACur))

        If TmpRch < 0 Then TmpRch = 0
        If TmpGch < 0 Then TmpGch = 0
        If TmpBch < 0 Then TmpBch = 0
        If TmpAccumOpc < 0 Then TmpAccumOpc = 0

        If TmpRch > 255 Then TmpRch = 255
        If TmpGch > 255 Then TmpGch = 255
        If TmpBch > 255 Then TmpBch = 255
        If TmpAccumOpc > 255 Then TmpAccumOpc = 255

        ' GrdClr is a VB RGB value, with red in the low byte.
        GrdClr = RGB(TmpRch, TmpGch, TmpBch)
        OpcVal = TmpAccumOpc
        GrdClrR = TmpRch
        GrdClrG = TmpGch
        GrdClrB = TmpBch
        ' Color.ToArgb packs alpha into the high byte, so an opaque color gives a negative
        ' integer.
        GrdClrARGB = Color.FromArgb(CInt(OpcVal), CInt(TmpRch), CInt(TmpGch), CInt(TmpBch)).ToArgb

    End Sub

    ''' <summary>
    ''' Builds one color and one position per stop per cycle for a GDI+ ColorBlend. Each color is
    ''' sampled with GetPointColorWithRotationPhase, which shifts the colors along the gradient by
    ''' GradStartPrec while the stop positions stay fixed. ClcGrd must exist, because its Count is
    ''' read directly.
    ''' </summary>
    Public Sub GetColorsArrayARGB(ByRef ColorsArr() As Long, _
                                  ByRef PositionsArr() As Single, _
                                  Optional ByVal GradCycles As Long = 1, _
                                  Optional ByVal GradStartPrec As Single = 0.0, _
                                  Optional ByVal FuncRetValType As GdiP_ARGB_Type = GdiP_ARGB_Type.GdiP_ARGB_Normal, _
                                  Optional ByVal SetCustomAlpha As Long = 255, _
                                  Optional ByVal MaskCh_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal MaskCh_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal MaskCh_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal InvertGradColorsOrder As Boolean = False _
                                  )
        Dim RCLR As Long
        Dim GCount As Long
        Dim GPos As Single
        Dim RGBA As Long
        Dim TmpAnuClr As Cls2010AnuClr
        Dim TmpAlpha As Long
        Dim LastPoint As Long
        Dim ArrDir As Long
        Dim CurArrPoint As Long
        Dim ALPHA_MASK As Long
        Dim ClcGrdC As Long
        ClcGrdC = ClcGrd.Count
        ' Both arrays hold Count*GradCycles entries. A GradCycles of 0 gives empty arrays and
        ' skips the loop.
        ReDim ColorsArr((ClcGrdC * GradCycles) - 1)
        ReDim PositionsArr((ClcGrdC * GradCycles) - 1)
        ' In inverted mode entries are written from the last index backward and positions are
        ' mirrored, so the position array still rises from 0 to 1 as ColorBlend requires.
        If InvertGradColorsOrder = False Then
            ArrDir = 1
            CurArrPoint = 0
        Else
            ArrDir = -1
            CurArrPoint = UBound(ColorsArr)
        End If
        LastPoint = (ClcGrdC * GradCycles) - 1
        For GCount = 0 To LastPoint
            ' GCount Mod Count walks the stops again in each cycle. Only this stop's PointX is
            ' used below.
            TmpAnuClr = ClcGrd((GCount Mod ClcGrd.Count) + 1)
            'SETUP PHASED POINTS COLORS
            Dim PhClr As System.Drawing.Color
            ' The stop's color is sampled at its PointX plus GradStartPrec percent, so the colors
            ' rotate around the gradient.
            PhClr = GetPointColorWithRotationPhase(((GCount Mod ClcGrd.Count) + 1), GradStartPrec)
            RCLR = RGB(PhClr.R, PhClr.G, PhClr.B)
            TmpAlpha = PhClr.A
            RGBA = PhClr.ToArgb
            ' Position = cycle index / GradCycles + PointX / 100 / GradCycles. Example: stops at 0
            ' and 100 with 2 cycles give 0, 0.5, 0.5 and 1.0. Int() on the division gives the
            ' cycle index.
            GPos = (Int(GCount / ClcGrd.Count) / GradCycles) + (TmpAnuClr.PointX / 100 / GradCycles)
            ' Mirroring example: a position of 0.25 becomes 0.75.
            If InvertGradColorsOrder = True Then
                GPos = 1 - GPos
            End If
            PositionsArr(CurArrPoint) = GPos
            Select Case FuncRetValType
                Case GdiP_ARGB_Type.GdiP_ARGB_Normal
                    ' A SetCustomAlpha of 255 keeps the sampled ARGB value as it is. Any other
                    ' value scales the alpha: 200 * 128/255 is about 100.4, which LimitValue and
                    ' CByte turn into 100.
                    If SetCustomAlpha = 255 Then
                        ColorsArr(CurArrPoint) = RGBA
                    Else
                        ColorsArr(CurArrPoint) = GetRGB_VB2GDIP(RCLR, CByte(LimitValue(TmpAlpha * (SetCustomAlpha / 255), 0, 255)))
                    End If
                Case GdiP_ARGB_Type.GdiP_RGB_to_ARGB_A255
                    ColorsArr(CurArrPoint) = GetRGB_VB2GDIP(RCLR, 255)
                Case GdiP_ARGB_Type.GdiP_ARGB_As_Gray_From_Alpha
                    If SetCustomAlpha = 255 Then
                        ' The alpha becomes a gray level, with each channel the alpha ANDed with
                        ' that channel's mask value, and the result is forced opaque.
                        ColorsArr(CurArrPoint) = System.Drawing.Color.FromArgb(255, (TmpAlpha And MaskCh_R), (TmpAlpha And MaskCh_G), (TmpAlpha And MaskCh_B)).ToArgb
                    Else
                        ALPHA_MASK = LimitValue(TmpAlpha * (SetCustomAlpha / 255), 0, 255)
                        ColorsArr(CurArrPoint) = System.Drawing.Color.FromArgb(255, (ALPHA_MASK And MaskCh_R), (ALPHA_MASK And MaskCh_G), (ALPHA_MASK And MaskCh_B)).ToArgb
                    End If
            End Select
            ' After the final entry the index steps past the array bounds, and the two checks
            ' below pull it back so no out-of-range index is ever kept.
            CurArrPoint = CurArrPoint + ArrDir
            If CurArrPoint > UBound(ColorsArr) Then CurArrPoint = UBound(ColorsArr)
            If CurArrPoint < 0 Then CurArrPoint = 0

        Next GCount

    End Sub

    ''' <summary>
    ''' Samples the gradient at this stop's PointX plus GradStartPrec, treating the gradient as
    ''' periodic over 100 percent. GradStartPrec arrives as an Integer, so a fractional shift from a
    ''' Single caller is rounded to a whole percent.
    ''' </summary>
    Private Function GetPointColorWithRotationPhase(ByVal PointIdx As Integer, ByVal GradStartPrec As Integer) As System.Drawing.Color
        Dim PtX As Double
        Dim APCT As Cls2010AnuClr
        Dim APP As Cls2010AnuClr
        Dim APN As Cls2010AnuClr
        Dim APN_POI_VAL As Double
        Dim APP_POI_VAL As Double
        Dim TotRchDiff As Double
        Dim TotGchDiff As Double
        Dim TotBchDiff As Double
        Dim TotOpcDiff As Double
        Dim PtCnt As Integer
        Dim idx2 As Integer
        Dim idx1 As Integer
        Dim UPGRD_POI_VAL As Integer
        Dim DWGRD_POI_VAL As Integer
        Dim TmpRch3 As Double
        Dim TmpGch3 As Double
        Dim TmpBch3 As Double
        Dim TmpOpc3 As Double
        Dim NextPointDist As Double
        Dim PrevPointDist As Double
        Dim FinCol As System.Drawing.Color
        ' If there are fewer than two stops, the index is out of range, or no segment brackets the
        ' shifted position, the default Color value (all ARGB components zero) is returned.
        If Not ClcGrd Is Nothing AndAlso _
            ClcGrd.Count >= 2 AndAlso _
            (PointIdx >= 1 And PointIdx <= ClcGrd.Count) _
            Then


            APCT = ClcGrd(PointIdx)
            ' The shifted position may exceed 100. The loop below covers positions up to twice the
            ' 0..100 span.
            PtX = APCT.PointX + GradStartPrec

            ' Walks the stops twice (2N-1 pairs) and adds 100 to the position of any second-pass
            ' stop, so the pair formed by the last stop and the first stop plus 100 spans the
            ' seam. Example: stops A at 0 and B at 100 with a shift of 30. For B, PtX is 130, and
            ' the pair A+100..B+200 gives 30 percent of the way from A to B, the same result as
            ' for A.
            For PtCnt = 1 To ClcGrd.Count * 2 - 1
                idx1 = PtCnt
                idx2 = PtCnt + 1
                UPGRD_POI_VAL = 0
                DWGRD_POI_VAL = 0
                ' Indices past Count wrap back to the start, and UPGRD and DWGRD move those stops
                ' one full period (100) to the right.
                If idx1 > ClcGrd.Count Then
                    idx1 = idx1 - ClcGrd.Count
                    UPGRD_POI_VAL = 100
                End If
                If idx2 > ClcGrd.Count Then
                    idx2 = idx2 - ClcGrd.Count
                    DWGRD_POI_VAL = 100
                End If
                APP = ClcGrd(idx1)
                APN = ClcGrd(idx2)
                APP_POI_VAL = APP.PointX + UPGRD_POI_VAL
                APN_POI_VAL = APN.PointX + DWGRD_POI_VAL

                ' The first bracketing pair wins. A zero-width pair can match only when PtX equals
                ' its position exactly.
                If (PtX >= APP_POI_VAL And PtX <= APN_POI_VAL) Then


                    NextPointDist = APN_POI_VAL - APP_POI_VAL
                    TotRchDiff = (APN.Rch - APP.Rch) / NextPointDist
                    TotGchDiff = (APN.Gch - APP.Gch) / NextPointDist
                    TotBchDiff = (APN.Bch - APP.Bch) / NextPointDist
                    TotOpcDiff = (APN.PointOpacity - APP.PointOpacity) / NextPointDist
                    PrevPointDist = PtX - APP_POI_VAL

                    TmpRch3 = (PrevPointDist * TotRchDiff) + APP.Rch
                    TmpGch3 = (PrevPointDist * TotGchDiff) + APP.Gch
                    TmpBch3 = (PrevPointDist * TotBchDiff) + APP.Bch
                    TmpOpc3 = (PrevPointDist * TotOpcDiff) + APP.PointOpacity
                    ' Opacity is interpolated in percent and converted to 0..255 only after
                    ' interpolation.
                    TmpOpc3 = (TmpOpc3 / 100 * 255)
                    If TmpRch3 < 0 Then TmpRch3 = 0
                    If TmpGch3 < 0 Then TmpGch3 = 0
                    If TmpBch3 < 0 Then TmpBch3 = 0
                    If TmpOpc3 < 0 Then TmpOpc3 = 0

                    If TmpRch3 > 255 Then TmpRch3 = 255
                    If TmpGch3 > 255 Then TmpGch3 = 255
                    If TmpBch3 > 255 Then TmpBch3 = 255
                    If TmpOpc3 > 255 Then TmpOpc3 = 255

                    FinCol = System.Drawing.Color.FromArgb(CInt(TmpOpc3), CInt(TmpRch3), CInt(TmpGch3), CInt(TmpBch3))
                    Exit For

                End If

            Next PtCnt

        End If
        ' Before returning, each component is clamped to 0..255, so FromArgb receives only valid
        ' values.
        Return FinCol
    End Function
    ''' <summary>
    ''' Produces the same array layout, sizes and inversion as GetColorsArrayARGB. Colors are taken
    ''' straight from each stop's channels and opacity instead of being sampled through
    ''' GetPointColorWithRotationPhase.
    ''' </summary>
    Public Sub GetColorsArrayARGB_Old17032014(ByRef ColorsArr() As Long, _
                                  ByRef PositionsArr() As Single, _
                                  Optional ByVal GradCycles As Long = 1, _
                                  Optional ByVal GradStartPrec As Single = 0.0, _
                                  Optional ByVal FuncRetValType As GdiP_ARGB_Type = GdiP_ARGB_Type.GdiP_ARGB_Normal, _
                                  Optional ByVal SetCustomAlpha As Long = 255, _
                                  Optional ByVal MaskCh_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal MaskCh_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal MaskCh_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal InvertGradColorsOrder As Boolean = False _
                                  )
        Dim RCLR As Long
        Dim GCount As Long
        Dim GPos As Single
        Dim RGBA As Long
        Dim TmpAnuClr As Cls2010AnuClr
        Dim TmpAlpha As Long
        Dim LastPoint As Long
        Dim ArrDir As Long
        Dim CurArrPoint As Long
        Dim ALPHA_MASK As Long
        Dim ClcGrdC As Long
        ClcGrdC = ClcGrd.Count
        ReDim ColorsArr((ClcGrdC * GradCycles) - 1)
        ReDim PositionsArr((ClcGrdC * GradCycles) - 1)
        If InvertGradColorsOrder = False Then
            ArrDir = 1
            CurArrPoint = 0
        Else
            ArrDir = -1
            CurArrPoint = UBound(ColorsArr)
        End If
        LastPoint = (ClcGrdC * GradCycles) - 1
        For GCount = 0 To LastPoint
            TmpAnuClr = ClcGrd((GCount Mod ClcGrd.Count) + 1)
            ' Opacity is converted from percent to 0..255 by assignment to Long, so 50 percent
            ' becomes 128.
            RCLR = RGB(TmpAnuClr.Rch, TmpAnuClr.Gch, TmpAnuClr.Bch)
            TmpAlpha = TmpAnuClr.PointOpacity / 100 * 255
            RGBA = System.Drawing.Color.FromArgb(CInt(TmpAlpha), CInt(TmpAnuClr.Rch), CInt(TmpAnuClr.Gch), CInt(TmpAnuClr.Bch)).ToArgb
            GPos = (Int(GCount / ClcGrd.Count) / GradCycles) + (TmpAnuClr.PointX / 100 / GradCycles)
            If InvertGradColorsOrder = True Then
                GPos = 1 - GPos
            End If
            PositionsArr(CurArrPoint) = GPos
            Select Case FuncRetValType
                Case GdiP_ARGB_Type.GdiP_ARGB_Normal
                    If SetCustomAlpha = 255 Then
                        ColorsArr(CurArrPoint) = RGBA
                    Else
                        ColorsArr(CurArrPoint) = GetRGB_VB2GDIP(RCLR, CByte(LimitValue(TmpAlpha * (SetCustomAlpha / 255), 0, 255)))
                    End If
                Case GdiP_ARGB_Type.GdiP_RGB_to_ARGB_A255
                    ColorsArr(CurArrPoint) = GetRGB_VB2GDIP(RCLR, 255)
                Case GdiP_ARGB_Type.GdiP_ARGB_As_Gray_From_Alpha
                    If SetCustomAlpha = 255 Then
                        ColorsArr(CurArrPoint) = System.Drawing.Color.FromArgb(255, (TmpAlpha And MaskCh_R), (TmpAlpha And MaskCh_G), (TmpAlpha And MaskCh_B)).ToArgb
                    Else
                        ALPHA_MASK = LimitValue(TmpAlpha * (SetCustomAlpha / 255), 0, 255)
                        ColorsArr(CurArrPoint) = System.Drawing.Color.FromArgb(255, (ALPHA_MASK And MaskCh_R), (ALPHA_MASK And MaskCh_G), (ALPHA_MASK And MaskCh_B)).ToArgb
                    End If
            End Select
            CurArrPoint = CurArrPoint + ArrDir
            If CurArrPoint > UBound(ColorsArr) Then CurArrPoint = UBound(ColorsArr)
            If CurArrPoint < 0 Then CurArrPoint = 0

        Next GCount

    End Sub

    ''' <summary>
    ''' Samples the gradient at a fixed 500 points per cycle through GetGradPointParms instead of
    ''' one entry per stop, so arrays hold 500*GradCycles entries whatever the stop count.
    ''' </summary>
    Public Sub GetColorsArrayARGB_OLDVB6(ByRef ColorsArr() As Long, _
                                         ByRef PositionsArr() As Single, _
                                         Optional ByVal GradCycles As Long = 1, _
                                         Optional ByVal GradStartPrec As Single = 0.0, _
                                         Optional ByVal FuncRetValType As GdiP_ARGB_Type = GdiP_ARGB_Type.GdiP_ARGB_Normal, _
                                         Optional ByVal SetCustomAlpha As Long = 255, _
                                         Optional ByVal MaskCh_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                         Optional ByVal MaskCh_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                         Optional ByVal MaskCh_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                         Optional ByVal InvertGradColorsOrder As Boolean = False _
                                                      )
        Dim RCLR As Long
        Dim GCount As Long
        Dim LastPoint As Long
        Dim RGBA As Long
        Dim TmpLng As Long = 500
        Dim ArrDir As Long
        Dim CurArrPoint As Long
        Dim ALPHA As Long
        Dim ALPHA_MASK As Long
        ' TmpLng sets the sampling resolution. Both arrays are sized from it, and the length
        ' passed as GrdLn is TmpLng - 1.
        ReDim ColorsArr((TmpLng * GradCycles) - 1)
        ReDim PositionsArr((TmpLng * GradCycles) - 1)
        If InvertGradColorsOrder = False Then
            ArrDir = 1
            CurArrPoint = 0
        Else
            ArrDir = -1
            CurArrPoint = UBound(ColorsArr)
        End If
        LastPoint = (TmpLng * GradCycles) - 1
        For GCount = 0 To LastPoint
            ' Wrap mode lets sample indices beyond 499 repeat the gradient. GradStartPrec is
            ' converted from percent to samples, so 10 percent offsets every sample by 50.
            Call GetGradPointParms(TmpLng - 1, GCount + (GradStartPrec / 100 * TmpLng), RCLR, ALPHA, , , , RGBA, True)
            ' Positions are evenly spaced from 0 to 1 and indexed by GCount, so in inverted mode
            ' only the colors are written in reverse while the positions stay ascending. Example:
            ' with 2 cycles, index 999 gets position 1.
            PositionsArr(GCount) = GCount / (TmpLng * GradCycles - 1)
            Select Case FuncRetValType
                Case GdiP_ARGB_Type.GdiP_ARGB_Normal
                    If SetCustomAlpha = 255 Then
                        ColorsArr(CurArrPoint) = RGBA
                    Else
                        ColorsArr(CurArrPoint) = GetRGB_VB2GDIP(RCLR, CByte(LimitValue(ALPHA * (SetCustomAlpha / 255), 0, 255)))
                    End If
                Case GdiP_ARGB_Type.GdiP_RGB_to_ARGB_A255
                    ColorsArr(CurArrPoint) = GetRGB_VB2GDIP(RCLR, 255)
                Case GdiP_ARGB_Type.GdiP_ARGB_As_Gray_From_Alpha
                    If SetCustomAlpha = 255 Then
                        ColorsArr(CurArrPoint) = System.Drawing.Color.FromArgb(255, (ALPHA And MaskCh_R), (ALPHA And MaskCh_G), (ALPHA And MaskCh_B)).ToArgb
                    Else
                        ALPHA_MASK = LimitValue(ALPHA * (SetCustomAlpha / 255), 0, 255)
                        ColorsArr(CurArrPoint) = System.Drawing.Color.FromArgb(255, (ALPHA_MASK And MaskCh_R), (ALPHA_MASK And MaskCh_G), (ALPHA_MASK And MaskCh_B)).ToArgb
                    End If
            End Select
            CurArrPoint = CurArrPoint + ArrDir
            If CurArrPoint > UBound(ColorsArr) Then CurArrPoint = UBound(ColorsArr)
            If CurArrPoint < 0 Then CurArrPoint = 0

        Next GCount

    End Sub
    ''' <summary>
    ''' Color-array overload: delegates to the Long version with the same options, then converts
    ''' each packed ARGB integer back into a Color.
    ''' </summary>
    Public Sub GetColorsArrayARGB(ByRef ColorsArr() As System.Drawing.Color, _
                                  ByRef PositionsArr() As Single, _
                                  Optional ByVal GradCycles As Long = 1, _
                                  Optional ByVal GradStartPrec As Single = 0.0, _
                                  Optional ByVal FuncRetValType As GdiP_ARGB_Type = GdiP_ARGB_Type.GdiP_ARGB_Normal, _
                                  Optional ByVal SetCustomAlpha As Long = 255, _
                                  Optional ByVal MaskCh_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal MaskCh_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal MaskCh_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                  Optional ByVal InvertGradColorsOrder As Boolean = False _
                                  )

        Dim ARGBA() As Long
        Dim TmCnt As Long
        ' PositionsArr is filled directly by the Long version, and only the colors are converted
        ' here.
        Call GetColorsArrayARGB(ARGBA, PositionsArr, GradCycles, GradStartPrec, FuncRetValType, SetCustomAlpha, MaskCh_R, MaskCh_G, MaskCh_B, InvertGradColorsOrder)
        ReDim ColorsArr(UBound(ARGBA))
        For TmCnt = 0 To UBound(ARGBA)
            ' FromArgb with one packed integer reads alpha from the high byte, reversing the
            ' ToArgb packing.
            ColorsArr(TmCnt) = System.Drawing.Color.FromArgb(ARGBA(TmCnt))
        Next TmCnt

    End Sub

    ''' <summary>
    ''' Layout: the header name and version joined by InfoSplitter2, then InfoSplitter1, then five
    ''' values per stop in the order R, G, B, opacity, PointX, each followed by InfoSplitter2. The
    ''' trailing splitter leaves an empty last element when the string is split.
    ''' </summary>
    Public Function GetGradientString_OLDVB6() As String
        Dim TmpStr As String
        ' The splitters are called with their default version, so the short tags are written.
        TmpStr = "PPP_Grad_Data" & InfoSplitter2 & "V1.01"
        TmpStr = TmpStr & InfoSplitter1
        Dim Gitm As Cls2010AnuClr

        For Each Gitm In ClcGrd
            With Gitm
                TmpStr = TmpStr & .Rch & InfoSplitter2
                TmpStr = TmpStr & .Gch & InfoSplitter2
                TmpStr = TmpStr & .Bch & InfoSplitter2
                TmpStr = TmpStr & .PointOpacity & InfoSplitter2
                ' Every value, including the last of the last stop, ends with a splitter, which
                ' SetGradientFromString_OLDVB6 relies on when it drops the final element.
                TmpStr = TmpStr & .PointX & InfoSplitter2
            End With
        Next
        GetGradientString_OLDVB6 = TmpStr

    End Function
    ''' <summary>
    ''' Parses the GetGradientString_OLDVB6 layout. An empty string or an unrecognized header or
    ''' version leaves ClcGrd untouched.
    ''' </summary>
    Public Sub SetGradientFromString_OLDVB6(ByVal GradientStringData As String, Optional ByVal InverGrad As Boolean = False)
        Dim ITMStr
        Dim SECStr
        Dim PNTS2
        Dim Git As Long
        Dim TMPGITM As Cls2010AnuClr
        Dim GitL As Long
        Dim GitU As Long
        Dim TmpStr As String
        Dim ItmLng As Long
        'SETUP GRAD
        If GradientStringData = "" Then Exit Sub
        ' The version text chosen here picks the splitter tags: a value equal to 1.0 selects the
        ' long tags, and any other numeric value selects the short ones.
        TmpStr = MdlDeclare1.GetPPPAnyItemVersion(GradientStringData)
        ITMStr = Split(GradientStringData, InfoSplitter1(TmpStr))
        SECStr = Split(ITMStr(0), InfoSplitter2(TmpStr))
        ' The old stops are replaced only once the header name and version V1.00 or V1.01 have
        ' been checked.
        If SECStr(0) = "PPP_Grad_Data" And (SECStr(1) = "V1.00" Or SECStr(1) = "V1.01") Then
            ClcGrd = Nothing
            ClcGrd = New Collection
            PNTS2 = Split(ITMStr(1), InfoSplitter2(TmpStr))
            GitL = 0
            ' Subtracting 1 drops the empty element left by the trailing splitter. Example: 2
            ' stops give 11 elements, so UBound is 10, GitU is 9, and Git takes the values 0 and
            ' 5.
            GitU = UBound(PNTS2) - 1
            ItmLng = 5
            For Git = GitL To GitU Step ItmLng
                TMPGITM = New Cls2010AnuClr
                TMPGITM.Rch = CLng(PNTS2(Git))
                TMPGITM.Gch = CLng(PNTS2(Git + 1))
                TMPGITM.Bch = CLng(PNTS2(Git + 2))
                TMPGITM.PointOpacity = CDbl(PNTS2(Git + 3))
                TMPGITM.PointX = CDbl(PNTS2(Git + 4))
                ClcGrd.Add(TMPGITM)
                TMPGITM = Nothing
            Next Git
        End If


    End Sub
    ''' <summary>
    ''' Returns 0 when no collection exists, so callers can check this count before calling routines
    ''' that read ClcGrd.Count directly.
    ''' </summary>
    Public Function GradColorCount() As Long
        If Not ClcGrd Is Nothing Then
            GradColorCount = ClcGrd.Count
        Else
            GradColorCount = 0
        End If
    End Function

    ''' <summary>
    ''' Section separator for the _OLDVB6 string. Version 1.0 gives the long tag. Any other value,
    ''' including the default -1, gives the short tag.
    ''' </summary>
    Public Function InfoSplitter1(Optional ByVal VObjVer As Double = -1.0) As String
        Select Case VObjVer
            Case 1.0
                InfoSplitter1 = "<GradCls_Section>"
            Case Else
                InfoSplitter1 = "<CG_S>"
        End Select

    End Function
    ''' <summary>
    ''' Value separator for the _OLDVB6 string, chosen by version the same way as InfoSplitter1.
    ''' </summary>
    Public Function InfoSplitter2(Optional ByVal VObjVer As Double = -1.0) As String
        Select Case VObjVer
            Case 1.0
                InfoSplitter2 = "<GradCls_ItemData>"
            Case Else
                InfoSplitter2 = "<CG_ID>"
        End Select

    End Function

    ''' <summary>
    ''' Deep copy made by serializing to the tagged format and parsing it back, so the destination
    ''' gets fresh stop objects. A Nothing target is replaced with a new instance and returned
    ''' through ByRef.
    ''' </summary>
    Public Sub CloneGradTo(ByRef DesGradCls As Cls2010Gradient)
        If DesGradCls Is Nothing Then
            DesGradCls = New Cls2010Gradient
        End If
        ' Serializing without preview images writes an empty color preview field, so the
        ' destination's color preview cache is not replaced here. The parse result is discarded.
        DesGradCls.SetClassDataFromString(GetClassDataToString())
        DesGradCls.GradFilePath = GradFilePath
    End Sub
    ''' <summary>
    ''' Shallow copy: it goes through DuplicateGradient, so both instances share the same stop
    ''' objects.
    ''' </summary>
    Public Sub CloneGradTo_OLDVB6(ByRef DesGradCls As Cls2010Gradient)
        If DesGradCls Is Nothing Then
            DesGradCls = New Cls2010Gradient
        End If
        ' A Nothing destination is created first, so DuplicateGradient always has an instance to
        ' fill.
        DesGradCls.DuplicateGradient(ClcGrd)
        DesGradCls.GradFilePath = GradFilePath
    End Sub

    ''' <summary>
    ''' Target size of the returned preview. Changing it does not rebuild the caches, and
    ''' GetGradPrevBMP rescales its output to this size instead.
    ''' </summary>
    Public GradPrevImageWi As Integer = 100
    Public GradPrevImageHe As Integer = 10
    ''' <summary>
    ''' Both caches are created and replaced only by GetGradPrevBMP or SetClassDataFromString, and
    ''' are disposed only when rebuilt.
    ''' </summary>
    Private l_GradPrevBMP_ALPHA As System.Drawing.Bitmap
    Private l_InPrevGrad As System.Drawing.Bitmap
    ''' <summary>
    ''' Every new instance starts as an opaque red-to-blue gradient, so ClcGrd is never Nothing
    ''' after construction.
    ''' </summary>
    Public Sub New()
        Call Me.Set2ColorsLinearGradients(Color.FromArgb(255, 255, 0, 0), Color.FromArgb(255, 0, 0, 255))
    End Sub

    ''' <summary>
    ''' Returns a 32-bit ARGB preview of the gradient. The color and opacity caches are re-rendered
    ''' only when one of them is missing or a refresh is forced, and the optional gray border is
    ''' drawn last.
    ''' </summary>
    Public Function GetGradPrevBMP(Optional ByVal ForcePreviewImageRefresh As Boolean = False, Optional ByVal DrawBorder As Boolean = False) As System.Drawing.Bitmap
        Dim mBmp As System.Drawing.Bitmap
        Dim grdSrCol() As System.Drawing.Color
        Dim GrdSrPos() As Single
        Dim cblnd As System.Drawing.Drawing2D.ColorBlend
        Dim grdAlCol() As System.Drawing.Color
        Dim GrdAlPos() As Single
        Dim Grph As System.Drawing.Graphics
        Dim AGrph As System.Drawing.Graphics
        Dim grbr As System.Drawing.Drawing2D.LinearGradientBrush
        Dim agbr As System.Drawing.Drawing2D.LinearGradientBrush
        Dim Tmcnt As Integer
        Dim CLR As Cls2010AnuClr
        Dim TMPALPHA As Integer
        Dim FRSH As Boolean = False
        Dim GR As System.Drawing.Graphics

        ' Both caches are 24-bit. Color is rendered fully opaque, and opacity is rendered
        ' separately as gray levels.
        If l_InPrevGrad Is Nothing Or ForcePreviewImageRefresh Then
            If Not l_InPrevGrad Is Nothing Then l_InPrevGrad.Dispose()
            l_InPrevGrad = New Bitmap(GradPrevImageWi, GradPrevImageHe, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            FRSH = True
        End If
        If l_GradPrevBMP_ALPHA Is Nothing Or ForcePreviewImageRefresh Then
            If Not l_GradPrevBMP_ALPHA Is Nothing Then l_GradPrevBMP_ALPHA.Dispose()
            l_GradPrevBMP_ALPHA = New Bitmap(GradPrevImageWi, GradPrevImageHe, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            FRSH = True
        End If

        ' If ClcGrd is Nothing or empty, newly created caches are not painted before being merged.
        If Not ClcGrd Is Nothing Then
            If FRSH = True Then
                If ClcGrd.Count > 0 Then
                    ReDim grdSrCol(ClcGrd.Count - 1)
                    ReDim GrdSrPos(ClcGrd.Count - 1)
                    ReDim grdAlCol(ClcGrd.Count - 1)
                    ReDim GrdAlPos(ClcGrd.Count - 1)
                    For Tmcnt = 1 To ClcGrd.Count
                        CLR = ClcGrd(Tmcnt)
                        ' The color pass ignores opacity, which is carried by the gray image
                        ' instead.
                        grdSrCol(Tmcnt - 1) = System.Drawing.Color.FromArgb(255, CLR.Rch, CLR.Gch, CLR.Bch)
                        ' Opacity in percent becomes a gray level, with 50 percent rounded to 128.
                        TMPALPHA = CLR.PointOpacity / 100 * 255
                        grdAlCol(Tmcnt - 1) = System.Drawing.Color.FromArgb(255, TMPALPHA, TMPALPHA, TMPALPHA)
                        ' GDI+ InterpolationColors requires the first position to be 0 and the
                        ' last to be 1, so the gradient needs stops at PointX 0 and 100 for
                        ' rendering to succeed.
                        GrdSrPos(Tmcnt - 1) = CLR.PointX / 100
                        GrdAlPos(Tmcnt - 1) = GrdSrPos(Tmcnt - 1)
                    Next Tmcnt
                    ' A horizontal brush across the preview width. Its two start colors are
                    ' replaced by the ColorBlend below.
                    grbr = New System.Drawing.Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, 0), New System.Drawing.Point(GradPrevImageWi, 0), Color.Black, Color.White)

                    cblnd = New System.Drawing.Drawing2D.ColorBlend()
                    cblnd.Colors = grdSrCol
                    cblnd.Positions = GrdSrPos
                    ' InterpolationColors overrides the brush's Black and White end colors with
                    ' the stop colors and positions.
                    grbr.InterpolationColors = cblnd


                    Grph = System.Drawing.Graphics.FromImage(l_InPrevGrad)
                    Grph.FillRectangle(grbr, 0, 0, l_InPrevGrad.Width, l_InPrevGrad.Height)
                    Grph.Dispose()
                    grbr.Dispose()


                    agbr = New System.Drawing.Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, 0), New System.Drawing.Point(GradPrevImageWi, 0), Color.Black, Color.White)

                    Dim acblnd As New System.Drawing.Drawing2D.ColorBlend
                    acblnd.Colors = grdAlCol
                    acblnd.Positions = GrdAlPos
                    agbr.InterpolationColors = acblnd

                    AGrph = System.Drawing.Graphics.FromImage(l_GradPrevBMP_ALPHA)
                    AGrph.FillRectangle(agbr, 0, 0, l_GradPrevBMP_ALPHA.Width, l_GradPrevBMP_ALPHA.Height)
                    AGrph.Dispose()
                    agbr.Dispose()
                End If
            End If
        End If

        ' A 32-bit ARGB copy of the color cache is made, so the merge below leaves the cache
        ' itself unchanged.
        mBmp = CloneBitmapAreaToFormat(l_InPrevGrad, New System.Drawing.Rectangle(0, 0, l_InPrevGrad.Width, l_InPrevGrad.Height), Imaging.PixelFormat.Format32bppArgb)

        ' The gray opacity image is applied to the ARGB copy through
        ' SetSrcBitmap_As_DesBitmap_AlphaChannel, producing the transparency.
        SetSrcBitmap_As_DesBitmap_AlphaChannel(mBmp, l_GradPrevBMP_ALPHA, 0, 0, l_GradPrevBMP_ALPHA.Width, l_GradPrevBMP_ALPHA.Height, 0, 0, 0)

        ' The caches can differ from the current preview size, either after the size fields change
        ' without a refresh or after images are loaded from a string, so the result is rescaled.
        If mBmp.Width <> GradPrevImageWi Or mBmp.Height <> GradPrevImageHe Then
            Dim OutBmp As System.Drawing.Bitmap
            Dim OutGr As Graphics
            OutBmp = New Bitmap(GradPrevImageWi, GradPrevImageHe, mBmp.PixelFormat)
            OutGr = Graphics.FromImage(OutBmp)
            OutGr.DrawImage(mBmp, New Rectangle(0, 0, OutBmp.Width, OutBmp.Height), New Rectangle(0, 0, mBmp.Width, mBmp.Height), GraphicsUnit.Pixel)
            OutGr.Dispose()
            mBmp.Dispose()
            mBmp = OutBmp.Clone
            OutBmp.Dispose()
            OutBmp = Nothing
        End If

        ' The border is drawn on the returned copy, so the caches stay borderless.
        If DrawBorder Then
            GR = System.Drawing.Graphics.FromImage(mBmp)
            GR.DrawRectangle(Pens.Gray, 0, 0, mBmp.Width - 1, mBmp.Height - 1)
            GR.Dispose()
        End If
        Return mBmp

    End Function
    ''' <summary>
    ''' Builds the tagged string: a header, the stop count, one field per stop holding that stop's
    ''' own serialized string, then the two preview fields, which are filled only when requested.
    ''' </summary>
    Public Function GetClassDataToString(Optional ByVal IncludeGradientPreviewImage As Boolean = False) As String
        Dim RetStr As String
        Dim ITMItm As Integer
        Dim GradItm As Cls2010AnuClr
        ' Version 1.03 and the class splitters go into the header that PharsePPP_INFO_STRING reads
        ' back.
        RetStr = CreatePPPInfoStrHeader("GradientStringData", 1.03, ClsGradientInfoStringItemSplitter, ClsGradientInfoStringValueSplitter)
        If ClcGrd Is Nothing Then
            RetStr = RetStr & "ClcGrd.Count" & ClsGradientInfoStringValueSplitter & "0" & ClsGradientInfoStringItemSplitter
        Else
            ' The count is written before the stops because SetClassDataFromString reads exactly
            ' that many AnuClrPoint_n fields.
            RetStr = RetStr & "ClcGrd.Count" & ClsGradientInfoStringValueSplitter & ClcGrd.Count & ClsGradientInfoStringItemSplitter
            For ITMItm = 1 To ClcGrd.Count
                GradItm = ClcGrd.Item(ITMItm)
                ' Stop names are 1-based, AnuClrPoint_1 to AnuClrPoint_n, matching the reader's
                ' loop.
                RetStr = RetStr & "AnuClrPoint_" & ITMItm & ClsGradientInfoStringValueSplitter & GradItm.GetClassDataToString() & ClsGradientInfoStringItemSplitter
            Next ITMItm
        End If
        ' Images are stored as JPEG strings at quality 85. JPEG is lossy, so restored previews can
        ' differ slightly from a fresh render.
        If IncludeGradientPreviewImage Then
            ' A forced refresh first, so the embedded images match the current stops.
            GetGradPrevBMP(True, False)
            If Not l_InPrevGrad Is Nothing Then
                RetStr = RetStr & "l_InPrevGrad" & ClsGradientInfoStringValueSplitter & Get_Bitmap_ImageJpegString(l_InPrevGrad, -1, -1, 85) & ClsGradientInfoStringItemSplitter
            Else
                RetStr = RetStr & "l_InPrevGrad" & ClsGradientInfoStringValueSplitter & ClsGradientInfoStringItemSplitter
            End If
            If Not l_GradPrevBMP_ALPHA Is Nothing Then
                RetStr = RetStr & "l_GradPrevBMP_ALPHA" & ClsGradientInfoStringValueSplitter & Get_Bitmap_ImageJpegString(l_GradPrevBMP_ALPHA, -1, -1, 85) & ClsGradientInfoStringItemSplitter
            Else
                RetStr = RetStr & "l_GradPrevBMP_ALPHA" & ClsGradientInfoStringValueSplitter & ClsGradientInfoStringValueSplitter
            End If
        Else
            ' Empty preview fields tell SetClassDataFromString to leave its caches alone.
            RetStr = RetStr & "l_InPrevGrad" & ClsGradientInfoStringValueSplitter & ClsGradientInfoStringItemSplitter
            RetStr = RetStr & "l_GradPrevBMP_ALPHA" & ClsGradientInfoStringValueSplitter & ClsGradientInfoStringValueSplitter
        End If

        GetClassDataToString = RetStr

    End Function

    ''' <summary>
    ''' Returns False when the header cannot be parsed, which LoadGradient uses to fall back to the
    ''' Input format.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim s As Microsoft.VisualBasic.Collection
        Dim Eln As Integer
        Dim TotGrdColCount As Long
        Dim GradItm As Cls2010AnuClr
        ' Errors jump to OnErr. One specific error number returns False, and every other error
        ' resumes at the next statement.
        On Error GoTo OnErr
        SetClassDataFromString = False
        ' PharsePPP_INFO_STRING fills s with fields keyed by name, which are read through
        ' FieldValue.
        If PharsePPP_INFO_STRING(ClsStringData, s) = False Then
            Exit Function
        End If
        ' If the count field is missing, the error resumes here with TotGrdColCount still 0, so
        ' ClcGrd ends up empty and the function still returns True.
        TotGrdColCount = s.Item("ClcGrd.Count").FieldValue
        ClcGrd = Nothing
        ClcGrd = New Collection
        ' Stops are rebuilt in name order, so their order in the string does not matter.
        For Eln = 1 To TotGrdColCount
            GradItm = New Cls2010AnuClr

            ' Each stop parses its own nested string.
            GradItm.SetClassDataFromString(s.Item("AnuClrPoint_" & Eln).FieldValue)

            ClcGrd.Add(GradItm)
            GradItm = Nothing
        Next Eln

        ' Restored images become the caches that GetGradPrevBMP uses until a forced refresh. They
        ' may have a different size from the preview size fields.
        If s.Item("l_InPrevGrad").FieldValue <> "" Then
            SetImageFromString(l_InPrevGrad, s.Item("l_InPrevGrad").FieldValue, -1, -1)
        End If

        If s.Item("l_GradPrevBMP_ALPHA").FieldValue <> "" Then
            SetImageFromString(l_GradPrevBMP_ALPHA, s.Item("l_GradPrevBMP_ALPHA").FieldValue, -1, -1)
        End If


        ' Reached after a complete pass, including passes where errors were skipped by Resume
        ' Next.
        SetClassDataFromString = True
        Exit Function
OnErr:
        ' Only this one error number turns the result into False. Any other error continues at the
        ' next statement.
        Select Case Err.Number
            Case -1002002
                SetClassDataFromString = False
                Exit Function
        End Select

        ' Skipping the failing statement lets parsing go on past a missing or bad field.
        Resume Next

    End Function

End Class
