' Renders a rotatable, flippable rich-text box into bitmaps. A print control draws the RTF into an
' unrotated text bitmap, and that bitmap is tone-mapped, then rotated and centred into a mask
' sized by DrawRectW and DrawRectH, while the fill style supplies the colour image.
' RenderRtfTextTo_Bitmap has a final mode, which returns a colour bitmap plus either a separate
' 24-bit mask or an alpha channel. Its preview mode returns only a white-on-black mask, which the
' two preview methods tint, make half transparent and scale onto a canvas. Width, Height, Angle,
' Feather, EffectsSecurityBorder, FillOpc and NegativeText are shared state read by the render,
' and a live RichTextBox editor may be passed so its selection and caret appear in the result.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Imports BelviVex
Imports TelviNix.MdlDeclare1
Imports TelviNix.MdlPosStyler
Imports TelviNix.RichTextBoxPrintCtrl
Imports TelviNix.MdlBitmapMemoryBltFunctions

''' <summary>
''' Holds the settings of one RTF text shape. After Dispose, RtfTextFillStyle is Nothing, so a
''' final-mode render raises on its first use of it and returns through the error label.
''' </summary>
Public Class Cls2010RtfTextVectorialObj
    Implements IDisposable

    ''' <summary>
    ''' Set at the end of Dispose, so later calls skip releasing the fill style.
    ''' </summary>
    Private disposedValue As Boolean

    Public NameS As String
    Private l_RTF_Text As String

    ''' <summary>
    ''' Normalises input on set: valid RTF is kept as given, input the RichTextBox rejects as RTF is
    ''' loaded as plain text and stored as the RTF the control generates for it, and text that is
    ''' blank after parsing is replaced by Rtf_Text_Empty_Const.
    ''' </summary>
    Public Property Rtf_Text() As String
        Get
            Rtf_Text = l_RTF_Text
        End Get
        Set(value As String)
            Dim l_RichTextBox As New RichTextBox
            Dim A As String

            ' Assigning invalid RTF raises, and that exception is what routes the value to the
            ' plain-text path.
            Try
                l_RichTextBox.Rtf = value
            Catch ex As Exception
                l_RichTextBox.Text = value
                value = l_RichTextBox.Rtf
            End Try

            A = l_RichTextBox.Text
            l_RichTextBox.Dispose()

            ' Blank means the parsed plain text holds nothing but spaces, CR-LF pairs, line feeds
            ' and tabs; for example a value whose text is two spaces and a tab stores the
            ' placeholder.
            If A = "" Or Replace(Replace(Replace(Replace(A, " ", ""), vbNewLine, ""), vbLf, ""), vbTab, "") = "" Then
                l_RTF_Text = Rtf_Text_Empty_Const
            Else
                ' The value is stored as given, not the parsed form. Plain text that failed RTF
                ' parsing is stored as the RTF of that plain text.
                l_RTF_Text = value
            End If

        End Set
    End Property
    ''' <summary>
    ''' Placeholder document whose visible text is [Type Text Here]; the setter stores it whenever
    ''' it sees blank text, so the shape still has something to render.
    ''' </summary>
    Public Const Rtf_Text_Empty_Const As String = "{\rtf1\fbidis\ansi\ansicpg1255\deff0\deflang1037{\fonttbl{\f0\fswiss\fcharset0 Arial;}{\f1\fswiss\fcharset177{\*\fname Arial;}Arial (Hebrew);}}{\*\generator Msftedit 5.41.15.1515;}\viewkind4\uc1\pard\ltrpar\lang1033\f0\fs32 [Type Text Here]\lang1037\f1\rtlch\fs20\par}"
    ''' <summary>
    ''' Signed sizes: the sign marks a flip on that axis and the magnitude is the text box size in
    ''' pixels; the Width and Height setters keep the magnitude at 1 or more.
    ''' </summary>
    Private l_Width As Long
    Private l_Height As Long
    ''' <summary>
    ''' Rotation passed to GetOuterBlockRectWH and to the rotate/flip step; 0 skips the bounding-box
    ''' calculation.
    ''' </summary>
    Public Angle As Double

    ''' <summary>
    ''' Fill opacity in percent, scaled to 0..255 in RenderRtfTextTo_Bitmap to decide which tone-map
    ''' entries get doubled.
    ''' </summary>
    Public FillOpc As Long

    Public AntiAlias As Integer
    Public Density As Long
    ''' <summary>
    ''' Counted into SurfaceSecurityBorder and also used as the x and y offset of the text inside
    ''' the text bitmap.
    ''' </summary>
    Public Feather As Long
    Public SharpTextFeather As Long
    ''' <summary>
    ''' The value 1 inverts the tone-map table and adds a 1-pixel black frame in final mode; other
    ''' values leave both off.
    ''' </summary>
    Public NegativeText As Long
        
    ''' <summary>
    ''' Supplies the colour surface and its base mask in final mode, so it must be set before a
    ''' final render.
    ''' </summary>
    Public RtfTextFillStyle As Cls2010Styles
    Public RtfTextBackgroundStyle As Cls2010Styles

    ''' <summary>
    ''' Extra border added on every side of the draw rectangle together with Feather; it is
    ''' subtracted again when offsetting the text.
    ''' </summary>
    Public EffectsSecurityBorder As Long

    ''' <summary>
    ''' Releases the fill style once; the background style is not touched here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If Not RtfTextFillStyle Is Nothing Then
                RtfTextFillStyle.Dispose()
                RtfTextFillStyle = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Width of the output surface: |Width| when unrotated, otherwise the width of the rotated
    ''' box's bounding rectangle, plus the border on both sides. Example: Width 200, Angle 0,
    ''' Feather 5, EffectsSecurityBorder 3 gives 200 + 8 * 2 = 216.
    ''' </summary>
    Public ReadOnly Property DrawRectW As Double
        Get
            Dim H_DrawRectW As Double
            Dim H_DrawRectH As Double
            If Angle = 0 Then
                H_DrawRectW = Math.Abs(Width)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, H_DrawRectW, H_DrawRectH)
            End If
            H_DrawRectW = H_DrawRectW + (SurfaceSecurityBorder() * 2)
            DrawRectW = H_DrawRectW
        End Get
    End Property
    ''' <summary>
    ''' Same rule as DrawRectW on the height axis; both call GetOuterBlockRectWH and each keeps only
    ''' one of its two outputs.
    ''' </summary>
    Public ReadOnly Property DrawRectH As Double
        Get
            Dim H_DrawRectW As Double
            Dim H_DrawRectH As Double
            If Angle = 0 Then
                H_DrawRectH = Math.Abs(Height)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, H_DrawRectW, H_DrawRectH)
            End If
            H_DrawRectH = H_DrawRectH + (SurfaceSecurityBorder() * 2)
            DrawRectH = H_DrawRectH
        End Get
    End Property
    ''' <summary>
    ''' Border per side of the draw rectangle; RenderRtfTextTo_Bitmap subtracts
    ''' EffectsSecurityBorder from it to get the text offset, which leaves just Feather.
    ''' </summary>
    Public Function SurfaceSecurityBorder() As Long
        SurfaceSecurityBorder = Feather + EffectsSecurityBorder
    End Function

    ''' <summary>
    ''' In final mode (RenderForPreviewMode False) it fills lPic from RtfTextFillStyle and returns
    ''' the text shape as a mask: in VB6_6ChannelMode as a separate 24-bit lMsk, otherwise merged
    ''' into lPic's alpha channel with lMsk set to Nothing. Preview mode leaves lPic unassigned and
    ''' returns only lMsk, white text on black. Outputs are new bitmaps sized DrawRectW by DrawRectH
    ''' and belong to the caller.
    ''' </summary>
    Public Sub RenderRtfTextTo_Bitmap(ByRef lPic As Bitmap, _
                                      Optional ByRef lMsk As Bitmap = Nothing, _
                                      Optional ByVal RenderForPreviewMode As Boolean = False, _
                                      Optional ByVal VB6_6ChannelMode As Boolean = True, _
                                      Optional ByRef l_RelatedRTFeditor As RichTextBox = Nothing, _
                                      Optional ShowTextCaret As Boolean = False)

        ' Any runtime error jumps to WhatHappen, which just ends the method, so the outputs keep
        ' whatever state they had when the error occurred.
        On Error GoTo WhatHappen
        Dim LField_Negative_W As Boolean
        Dim LField_Negative_H As Boolean
        Dim l_Rtf_Text_Bmp_lMsk As Bitmap


        ' Negative sizes are passed on as flip flags; every bitmap below is sized from absolute
        ' values.
        LField_Negative_W = Width < 0
        LField_Negative_H = Height < 0
        Dim H_DrawRectW As Double
        Dim H_DrawRectH As Double
        H_DrawRectW = DrawRectW
        H_DrawRectH = DrawRectH
        ' Created in both modes; in preview it is the only output and receives the rotated text
        ' directly.
        lMsk = New Bitmap(CInt(H_DrawRectW), CInt(H_DrawRectH), Imaging.PixelFormat.Format24bppRgb)

        If Not RenderForPreviewMode Then '### Render Shape Preview By raising engline Events instead
            '### making bitmap class re-draw all Effects above it...
            '### else We Redraw it in this shape and it will be Overrided...
            If VB6_6ChannelMode Then
                ' 24-bit when the mask travels in a separate bitmap, 32-bit ARGB when the mask is
                ' later written into this bitmap's alpha channel.
                lPic = New Bitmap(CInt(H_DrawRectW), CInt(H_DrawRectH), Imaging.PixelFormat.Format24bppRgb)
            Else
                lPic = New Bitmap(CInt(H_DrawRectW), CInt(H_DrawRectH), Imaging.PixelFormat.Format32bppArgb)
            End If
            ' Intermediate mask for the rotated text in final mode; it is combined into lMsk near
            ' the end.
            l_Rtf_Text_Bmp_lMsk = New Bitmap(CInt(H_DrawRectW), CInt(H_DrawRectH), Imaging.PixelFormat.Format24bppRgb)
        End If

        Dim H_SOpc As Long
        ' Scales percent to a byte range, with the Double result rounded to even on assignment:
        ' 100 gives 255, and 50 gives 127.5, which becomes 128.
        H_SOpc = FillOpc * 255& / 100&

        ' The fill style paints the whole colour surface and writes its own mask into lMsk, using
        ' the same angle and flip flags as the text.
        If Not RenderForPreviewMode Then '### Render Shape Preview By raising engline Events instead
            '### making bitmap class re-draw all Effects above it...
            '### else We Redraw it in this shape and it will be Overrided...
            RtfTextFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, LField_Negative_W, LField_Negative_H, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default)
            'MUST NOT COPY IT! THERE IS NO NEED ...
            'ALL THE LAYER WILL BE DRAWN BY ENGINE IN I_SHELL ...
            RtfTextFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, LField_Negative_W, LField_Negative_H, Angle, -1, -1, Drawing2D.InterpolationMode.Default)
        End If

        ' Unrotated text canvas of |Width| by |Height| with no border; it is rotated into the draw
        ' rectangle later.
        Dim l_Rtf_Text_Bmp_lPic As New Bitmap(CInt(Math.Abs(l_Width)), CInt(Math.Abs(l_Height)), Imaging.PixelFormat.Format24bppRgb)

        ' Final mode starts from white because the text is drawn black on white and then inverted
        ' by the tone map.
        If Not RenderForPreviewMode Then '### Render Shape Preview By raising engline Events instead
            '### making bitmap class re-draw all Effects above it...
            '### else We Redraw it in this shape and it will be Overrided...
            ClsBmp(l_Rtf_Text_Bmp_lPic, Color.FromArgb(255, 255, 255))
        End If
        ' Print control that renders the stored RTF; its colours are forced below, so the bitmap
        ' becomes a grey mask rather than the document's own colours.
        Dim l_RichTextBoxPrintCtrl_ As New RichTextBoxPrintCtrl.RichTextBoxPrintCtrl
        Dim lRes As IntPtr
        lRes = IntPtr.Zero

        l_RichTextBoxPrintCtrl_.Rtf = Rtf_Text
        l_RichTextBoxPrintCtrl_.SelectionStart = 0
        ' Selecting all text lets a single SelectionColor assignment recolour every run.
        l_RichTextBoxPrintCtrl_.SelectionLength = Len(l_RichTextBoxPrintCtrl_.Text)
        ' Final mode uses black text on white; preview uses white text on black, matching the
        ' white-on-black mask the preview methods tint.
        If Not RenderForPreviewMode Then '### Render Shape Preview By raising engline Events instead
            '### making bitmap class re-draw all Effects above it...
            '### else We Redraw it in this shape and it will be Overrided...
            l_RichTextBoxPrintCtrl_.SelectionColor = Color.FromArgb(0, 0, 0)
            l_RichTextBoxPrintCtrl_.BackColor = Color.FromArgb(255, 255, 255)
        Else
            l_RichTextBoxPrintCtrl_.SelectionColor = Color.FromArgb(255, 255, 255)
            l_RichTextBoxPrintCtrl_.BackColor = Color.FromArgb(0, 0, 0)
        End If

        ' Skipped only in preview with an editor, because that branch renders its own selection
        ' view into the same bitmap. Both offsets reduce to Feather.
        If Not RenderForPreviewMode Or (RenderForPreviewMode And l_RelatedRTFeditor Is Nothing) Then '### Render Editing Text Differently ...
            lRes = l_RichTextBoxPrintCtrl_.RenderToBitmap(l_Rtf_Text_Bmp_lPic, SurfaceSecurityBorder() - EffectsSecurityBorder, _
                                                      SurfaceSecurityBorder() - EffectsSecurityBorder, _
                                                      Math.Abs(l_Width), Math.Abs(l_Height))
        End If

        ' Final mode with a live editor: the selection is rendered separately and blended as a
        ' highlight into lPic, and the inverted selection render is merged into the text bitmap.
        If Not RenderForPreviewMode Then
            '### Render Shape Preview By raising engline Events instead
            '### making bitmap class re-draw all Effects above it...
            '### else We Redraw it in this shape and it will be Overrided...
            If Not l_RelatedRTFeditor Is Nothing Then '### When We Type Inside The Control
                '################################################
                ' Code Idea to Implement the Rtf CtrlLockText RTf
                ' l_Rtf_Text_Bmp_lPic is containing Only Selection

                l_RichTextBoxPrintCtrl_.Width = l_Rtf_Text_Bmp_lPic.Width
                l_RichTextBoxPrintCtrl_.Height = l_Rtf_Text_Bmp_lPic.Height

                ' All text is first turned black on black, then only the editor's selection range
                ' gets a white background, so lTmp_Bmp is white where the selection is and black
                ' elsewhere.
                l_RichTextBoxPrintCtrl_.SelectionStart = 0
                l_RichTextBoxPrintCtrl_.SelectionLength = Len(l_RichTextBoxPrintCtrl_.Text)
                l_RichTextBoxPrintCtrl_.SelectionColor = Color.FromArgb(0, 0, 0)
                l_RichTextBoxPrintCtrl_.BackColor = Color.FromArgb(0, 0, 0)

                l_RichTextBoxPrintCtrl_.SelectionStart = l_RelatedRTFeditor.SelectionStart
                l_RichTextBoxPrintCtrl_.SelectionLength = l_RelatedRTFeditor.SelectionLength
                l_RichTextBoxPrintCtrl_.BackColor = Color.FromArgb(0, 0, 0)
                l_RichTextBoxPrintCtrl_.SelectionColor = Color.FromArgb(0, 0, 0)
                l_RichTextBoxPrintCtrl_.SelectionBackColor = Color.FromArgb(255, 255, 255)

                ' Selection render plus a bitmap filled with the system Highlight colour, passed
                ' together to PosAlphaMaskBlt24.
                Dim lTmp_Bmp As New Bitmap(l_Rtf_Text_Bmp_lPic.Width, l_Rtf_Text_Bmp_lPic.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim lTmp_Bmp_Msk As New Bitmap(l_Rtf_Text_Bmp_lPic.Width, l_Rtf_Text_Bmp_lPic.Height, Imaging.PixelFormat.Format24bppRgb)
                lRes = l_RichTextBoxPrintCtrl_.RenderToBitmap(lTmp_Bmp, SurfaceSecurityBorder() - EffectsSecurityBorder, _
                                                      SurfaceSecurityBorder() - EffectsSecurityBorder, _
                                                      Math.Abs(l_Width), Math.Abs(l_Height))

                Dim l_Graphics As Graphics
                l_Graphics = Graphics.FromImage(lTmp_Bmp_Msk)
                l_Graphics.FillRectangle(SystemBrushes.Highlight, 0, 0, lTmp_Bmp_Msk.Width, lTmp_Bmp_Msk.Height)
                l_Graphics.Dispose()

                Dim l_ClsBmpApi As New ClassBitmapFunctions1
                ' Blends into lPic using the selection render and the highlight bitmap, placed at
                ' EffectsSecurityBorder on both axes.
                l_ClsBmpApi.PosAlphaMaskBlt24(lPic, lPic, lTmp_Bmp_Msk, lTmp_Bmp, EffectsSecurityBorder, _
                                             EffectsSecurityBorder, _
                                             lPic.Width, lPic.Height, 0, 0, 0, 0, 0, 0, 0)

                '################################################################
                l_ClsBmpApi.NegativeBitmap(lTmp_Bmp)
                ' The selection render is inverted so selected areas are black before
                ' BitBltBlueChLowValueFast merges it into the text bitmap.
                BitBltBlueChLowValueFast(l_Rtf_Text_Bmp_lPic, lTmp_Bmp)

                Dim H_Center_Abs As Point
                If ShowTextCaret Then
                    ' The caret sits after the selection end, at the point the print control
                    ' reports for that character index.
                    H_Center_Abs = l_RichTextBoxPrintCtrl_.GetPositionFromCharIndex(l_RelatedRTFeditor.SelectionStart + l_RelatedRTFeditor.SelectionLength)
                    l_Graphics = Graphics.FromImage(l_Rtf_Text_Bmp_lPic)
                    ' SelectionFont is Nothing when the selection mixes fonts, so the control's
                    ' default Font then supplies the caret height.
                    l_Graphics.FillRectangle(Brushes.Black, H_Center_Abs.X, H_Center_Abs.Y, 2, If(l_RichTextBoxPrintCtrl_.SelectionFont, l_RichTextBoxPrintCtrl_.Font).Height)
                    l_Graphics.Dispose()
                    l_Graphics = Graphics.FromImage(lTmp_Bmp_Msk)
                    l_Graphics.FillRectangle(Brushes.White, H_Center_Abs.X, H_Center_Abs.Y, 2, If(l_RichTextBoxPrintCtrl_.SelectionFont, l_RichTextBoxPrintCtrl_.Font).Height)
                    l_Graphics.Dispose()
                End If
                l_ClsBmpApi = Nothing
                '###################################################
            End If
        Else
            ' Preview with an editor: the text bitmap becomes a black mask in which only the
            ' editor's selection shows, as a white background behind black text.
            If Not l_RelatedRTFeditor Is Nothing Then '### When We Type Inside The Control
                '################################################
                l_RichTextBoxPrintCtrl_.Width = l_Rtf_Text_Bmp_lPic.Width
                l_RichTextBoxPrintCtrl_.Height = l_Rtf_Text_Bmp_lPic.Height

                l_RichTextBoxPrintCtrl_.SelectionStart = 0
                l_RichTextBoxPrintCtrl_.SelectionLength = Len(l_RichTextBoxPrintCtrl_.Text)
                l_RichTextBoxPrintCtrl_.SelectionColor = Color.FromArgb(0, 0, 0)
                l_RichTextBoxPrintCtrl_.BackColor = Color.FromArgb(0, 0, 0)

                l_RichTextBoxPrintCtrl_.SelectionStart = l_RelatedRTFeditor.SelectionStart
                l_RichTextBoxPrintCtrl_.SelectionLength = l_RelatedRTFeditor.SelectionLength

                l_RichTextBoxPrintCtrl_.BackColor = Color.FromArgb(0, 0, 0)
                l_RichTextBoxPrintCtrl_.SelectionColor = Color.FromArgb(0, 0, 0)
                l_RichTextBoxPrintCtrl_.SelectionBackColor = Color.FromArgb(255, 255, 255)
                lRes = l_RichTextBoxPrintCtrl_.RenderToBitmap(l_Rtf_Text_Bmp_lPic, SurfaceSecurityBorder() - EffectsSecurityBorder, _
                                                      SurfaceSecurityBorder() - EffectsSecurityBorder, _
                                                      Math.Abs(l_Width), Math.Abs(l_Height))

                If ShowTextCaret Then
                    Dim l_LineOfTyping As Long
                    ' The caret height is the tallest font found on the line holding the selection
                    ' start.
                    l_LineOfTyping = l_RichTextBoxPrintCtrl_.GetLineFromCharIndex(l_RelatedRTFeditor.SelectionStart)

                    Dim l_Start As Long
                    Dim l_End As Long
                    l_Start = l_RichTextBoxPrintCtrl_.GetFirstCharIndexFromLine(l_LineOfTyping)
                    l_End = l_RichTextBoxPrintCtrl_.GetFirstCharIndexFromLine(l_LineOfTyping + 1) - 1
                    If l_End < 0 Then l_End = Len(l_RichTextBoxPrintCtrl_.Text)

                    Dim H_rtfLastSelectionStart As Long
                    Dim H_rtfLastSelectionLength As Long
                    ' Saved because the scan below moves SelectionStart; both values are restored
                    ' after the loop.
                    H_rtfLastSelectionStart = l_RichTextBoxPrintCtrl_.SelectionStart
                    H_rtfLastSelectionLength = l_RichTextBoxPrintCtrl_.SelectionLength
                    Dim I As Long
                    Dim l_TextCaret_Height As Integer
                    For I = l_Start To l_End
                        l_RichTextBoxPrintCtrl_.SelectionStart = I
                        ' Takes the maximum over the line, with the control's Font used wherever
                        ' SelectionFont is Nothing.
                        l_TextCaret_Height = Math.Max(l_TextCaret_Height, If(l_RichTextBoxPrintCtrl_.SelectionFont, l_RichTextBoxPrintCtrl_.Font).Height)
                    Next
                    l_RichTextBoxPrintCtrl_.SelectionStart = H_rtfLastSelectionStart
                    l_RichTextBoxPrintCtrl_.SelectionLength = H_rtfLastSelectionLength

                    Dim H_Center_Abs As Point
                    H_Center_Abs = l_RichTextBoxPrintCtrl_.GetPositionFromCharIndex(l_RelatedRTFeditor.SelectionStart + l_RelatedRTFeditor.SelectionLength)
                    Dim l_Graphics As Graphics
                    l_Graphics = Graphics.FromImage(l_Rtf_Text_Bmp_lPic)
                    ' A white 4-pixel bar centred on the caret x, since white is the visible value
                    ' in the preview mask.
                    l_Graphics.FillRectangle(Brushes.White, H_Center_Abs.X - 2, H_Center_Abs.Y, 4, l_TextCaret_Height)
                    l_Graphics.Dispose()
                End If
            End If

        End If

        ' Preview without an editor gets a 2-pixel white frame at the text box edge; final mode
        ' with NegativeText = 1 gets a 1-pixel black frame, which the tone map then treats like
        ' black text.
        If RenderForPreviewMode Then
            If l_RelatedRTFeditor Is Nothing Then
                Dim lGdiDraw As New Cls2010GdiPlusDraw
                lGdiDraw.SetImageBitmap(l_Rtf_Text_Bmp_lPic)
                lGdiDraw.DrawRectangle(0, 0, l_Rtf_Text_Bmp_lPic.Width - 1, l_Rtf_Text_Bmp_lPic.Height - 1, 2, Color.FromArgb(255, 255, 255), Nothing, True, False, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                lGdiDraw = Nothing
            End If
        Else
            If NegativeText = 1 Then
                Dim lGdiDraw As New Cls2010GdiPlusDraw
                lGdiDraw.SetImageBitmap(l_Rtf_Text_Bmp_lPic)
                lGdiDraw.DrawRectangle(0, 0, l_Rtf_Text_Bmp_lPic.Width - 1, l_Rtf_Text_Bmp_lPic.Height - 1, 1, Color.FromArgb(0, 0, 0), Nothing, True, False, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                lGdiDraw = Nothing

            End If
        End If

        If Not RenderForPreviewMode Then '### Render Shape Preview By raising engline Events instead
            '### making bitmap class re-draw all Effects above it...
            '### else We Redraw it in this shape and it will be Overrided...

            Dim ThresholdTemp(255) As Byte '### 08/02/2008
            ' Tone map for all three channels; it starts as an inversion, so black text maps to
            ' 255 and the white background to 0.
            Dim uni As Integer  '### 08/02/2008

            For uni = 0 To 255
                ThresholdTemp(uni) = 255 - uni '### 08/02/2008
            Next

            ' Entries whose doubled value stays below the scaled opacity are doubled. With FillOpc
            ' 100 (255), table values 0..127 double, so input 200 maps 55 to 110 while input 100
            ' stays 155; with FillOpc 50 (128) only table values below 64 double.
            For uni = 0 To 255
                If (ThresholdTemp(uni) * 2) < H_SOpc Then ThresholdTemp(uni) = ThresholdTemp(uni) * 2 '### 08/02/2008
            Next

            ' Inverting the table flips the mask, so the text ends dark and the background bright.
            If NegativeText = 1 Then
                For uni = 0 To 255
                    ThresholdTemp(uni) = 255 - ThresholdTemp(uni)
                Next
            End If

            Dim l_APIBmpFunctions As New ClassBitmapFunctions1
            Dim Pointer_ApplayPresets As IntPtr
            ' Pinned so the native LUT routine gets a fixed address; one table serves red, green
            ' and blue, and the pin is released right after the call.
            Dim h_ThresholdPin As GCHandle = GCHandle.Alloc(ThresholdTemp, GCHandleType.Pinned)
            Pointer_ApplayPresets = Marshal.UnsafeAddrOfPinnedArrayElement(ThresholdTemp, 0)
            l_APIBmpFunctions.ApplayRgb3Lut(l_Rtf_Text_Bmp_lPic, Pointer_ApplayPresets, Pointer_ApplayPresets, Pointer_ApplayPresets)
            h_ThresholdPin.Free()

        End If


        ' Draws the text bitmap into the mask canvas: the intermediate mask in final mode, the
        ' returned lMsk in preview.
        Dim lGdiPlusDraw As New Cls2010GdiPlusDraw
        If Not RenderForPreviewMode Then '### Render Shape Preview By raising engline Events instead
            lGdiPlusDraw.SetImageBitmap(l_Rtf_Text_Bmp_lMsk)
        Else
            lGdiPlusDraw.SetImageBitmap(lMsk)
        End If


        ' Smoothing is used only in final mode with AntiAlias = 1; final mode without it uses Low
        ' interpolation and preview uses nearest-neighbour.
        If AntiAlias = 1 And Not RenderForPreviewMode Then
            lGdiPlusDraw.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
            lGdiPlusDraw.SetInterpolationMode(Drawing2D.InterpolationMode.Bilinear)
        Else
            lGdiPlusDraw.SmoothMode = Drawing2D.SmoothingMode.HighSpeed
            If Not RenderForPreviewMode Then '### Render Shape Preview By raising engline Events instead
                lGdiPlusDraw.SetInterpolationMode(Drawing2D.InterpolationMode.Low)
            Else
                lGdiPlusDraw.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
            End If
        End If
        ' RotateFlipOnCustomAxis gets the draw rectangle, Angle and flip flags before the draw,
        ' and the text is then centred: |Width| 200 in a DrawRectW of 216 gives x = (216 - 200) /
        ' 2 = 8.
        lGdiPlusDraw.RotateFlipOnCustomAxis(0, 0, CLng(H_DrawRectW), CLng(H_DrawRectH), Angle, LField_Negative_W, LField_Negative_H)
        lGdiPlusDraw.Class_Related_Graphics.DrawImage(l_Rtf_Text_Bmp_lPic, CInt((H_DrawRectW - CDbl(Math.Abs(l_Width))) / 2), CInt((H_DrawRectH - Math.Abs(l_Height)) / 2), l_Rtf_Text_Bmp_lPic.Width, l_Rtf_Text_Bmp_lPic.Height)
        lGdiPlusDraw = Nothing

        If Not RenderForPreviewMode Then '### Render Shape Preview By raising engline Events instead
            If (AntiAlias = 0) Or (Feather > 0) Then
                '... Apply Mask Feather... Objects Like Grads Pattern... etc
                '... Negative Layer...
            End If
        End If

        If Not RenderForPreviewMode Then
            If VB6_6ChannelMode Then
                ' Six-channel mode keeps lMsk as a separate 24-bit output after combining it with
                ' the text mask.
                BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, l_Rtf_Text_Bmp_lMsk)
            Else
                BitBltBlueChLowValueFast(lMsk, l_Rtf_Text_Bmp_lMsk)

                ' Otherwise the combined mask becomes lPic's alpha channel and the caller's lMsk
                ' is cleared, so only lPic carries the result.
                SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
                lMsk = Nothing
            End If
        End If

        ' Only temporaries are disposed; lPic and lMsk stay with the caller.
        l_RichTextBoxPrintCtrl_.Dispose()
        l_Rtf_Text_Bmp_lPic.Dispose()
        If Not l_Rtf_Text_Bmp_lMsk Is Nothing Then l_Rtf_Text_Bmp_lMsk.Dispose()
        l_Rtf_Text_Bmp_lPic = Nothing
        l_Rtf_Text_Bmp_lMsk = Nothing
        Exit Sub
WhatHappen:
    End Sub

    ''' <summary>
    ''' Preview overlay: renders the preview mask, tints it with DColor, passes it to the alpha
    ''' opacity helper with 128, and draws it at Zoom percent centred on xCtr, yCtr in l_Bmp.
    ''' </summary>
    Public Sub RenderRtfTextPreivewSemiTransTo_Bitmap(ByRef l_Bmp As Bitmap, _
                                                        ByVal xCtr As Long, ByVal yCtr As Long, ByVal Zoom As Double, _
                                                        DColor As System.Drawing.Color, DOpacity As Long, _
                                                        Optional ByRef l_RelatedRTFeditor As RichTextBox = Nothing, _
                                                        Optional ShowTextCaret As Boolean = False)

        Dim lGraphics As Graphics

        Dim l_WM_W As Long
        Dim l_WM_H As Long

        Dim l_Rtf_Text_Bmp_lPic As Bitmap
        Dim l_lMsk As Bitmap

        ' Preview mode assigns only the mask; the colour bitmap is built here instead.
        RenderRtfTextTo_Bitmap(l_Rtf_Text_Bmp_lPic, l_lMsk, True, False, l_RelatedRTFeditor, ShowTextCaret)

        l_Rtf_Text_Bmp_lPic = New Bitmap(l_lMsk.Width, l_lMsk.Height, Imaging.PixelFormat.Format32bppArgb)

        ' Solid DColor with the white-text mask copied into its alpha channel.
        ClsBmp(l_Rtf_Text_Bmp_lPic, DColor)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_Rtf_Text_Bmp_lPic, l_lMsk, 0, 0, l_lMsk.Width, l_lMsk.Height, 0, 0, 0)
        CommonBitmapFunctions(l_Rtf_Text_Bmp_lPic, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)

        ' Zoom is a percentage: a 216-pixel mask at Zoom 150 becomes 324 pixels.
        l_WM_W = CLng(l_lMsk.Width * (Zoom / 100))
        l_WM_H = CLng(l_lMsk.Height * (Zoom / 100))

        lGraphics = Graphics.FromImage(l_Bmp)
        lGraphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        ' DrawImage(Image, Rectangle, Rectangle, GraphicsUnit) takes the destination first, so
        ' lsrcRect is where the overlay lands, centred on xCtr, yCtr, and ldestRect is the whole
        ' source. Example: 324 wide at xCtr 500 starts at x = 338.
        Dim ldestRect As New Rectangle(0, 0, l_lMsk.Width, l_lMsk.Height)
        Dim lsrcRect As New Rectangle(CInt(CDbl(xCtr) - (Math.Abs(l_WM_W) / 2)), _
                           CInt((CDbl(yCtr) - (Math.Abs(l_WM_H) / 2))), _
                           l_WM_W, l_WM_H)

        lGraphics.DrawImage(l_Rtf_Text_Bmp_lPic, lsrcRect, ldestRect, GraphicsUnit.Pixel)
        lGraphics.Dispose()

        l_Rtf_Text_Bmp_lPic.Dispose()
        l_Rtf_Text_Bmp_lPic = Nothing

        l_lMsk.Dispose()
        l_lMsk = Nothing

    End Sub

    ''' <summary>
    ''' Integer-factor variant of the preview overlay: values above 1 multiply the size and others
    ''' divide it by their absolute value, so 3 triples, -2 halves and 1 keeps the size. No editor
    ''' or caret is passed.
    ''' </summary>
    Public Sub RenderRtfTextPreivewSemiTransTo_Bitmap_Old16082012(ByRef l_Bmp As Bitmap, _
                                                        ByVal xCtr As Long, ByVal yCtr As Long, ByVal l_AbsZoom As Long, _
                                                        DColor As System.Drawing.Color, DOpacity As Long)

        Dim lGraphics As Graphics

        Dim l_WM_W As Long
        Dim l_WM_H As Long

        Dim l_Rtf_Text_Bmp_lPic As Bitmap
        Dim l_lMsk As Bitmap
        RenderRtfTextTo_Bitmap(l_Rtf_Text_Bmp_lPic, l_lMsk, True, False)

        l_Rtf_Text_Bmp_lPic = New Bitmap(l_lMsk.Width, l_lMsk.Height, Imaging.PixelFormat.Format32bppArgb)

        ClsBmp(l_Rtf_Text_Bmp_lPic, DColor)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_Rtf_Text_Bmp_lPic, l_lMsk, 0, 0, l_lMsk.Width, l_lMsk.Height, 0, 0, 0)
        CommonBitmapFunctions(l_Rtf_Text_Bmp_lPic, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)

        If l_AbsZoom > 1 Then
            l_WM_W = l_lMsk.Width * Math.Abs(l_AbsZoom)
            l_WM_H = l_lMsk.Height * Math.Abs(l_AbsZoom)
        Else
            l_WM_W = l_lMsk.Width / Math.Abs(l_AbsZoom)
            l_WM_H = l_lMsk.Height / Math.Abs(l_AbsZoom)
        End If

        lGraphics = Graphics.FromImage(l_Bmp)
        lGraphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        Dim ldestRect As New Rectangle(0, 0, l_lMsk.Width, l_lMsk.Height)
        Dim lsrcRect As New Rectangle(CInt(CDbl(xCtr) - (Math.Abs(l_WM_W) / 2)), _
                           CInt((CDbl(yCtr) - (Math.Abs(l_WM_H) / 2))), _
                           l_WM_W, l_WM_H)

        lGraphics.DrawImage(l_Rtf_Text_Bmp_lPic, lsrcRect, ldestRect, GraphicsUnit.Pixel)
        lGraphics.Dispose()

        l_Rtf_Text_Bmp_lPic.Dispose()
        l_Rtf_Text_Bmp_lPic = Nothing

        l_lMsk.Dispose()
        l_lMsk = Nothing

    End Sub
    ''' <summary>
    ''' Layout of the Win32 FORMATRANGE message structure, with the device context fields held as
    ''' Integer.
    ''' </summary>
    Private Structure FORMATRANGE
        Public hdc As Integer
        Public hdcTarget As Integer
        Public rc As RECT
        Public rcPage As RECT
        Public chrg As CHARRANGE
    End Structure

    Private Structure CHARRANGE
        Public cpMin As Integer
        Public cpMax As Integer
    End Structure

    Private Const COLOR_BTNFACE = 15
    Private Const COLORONCOLOR = 3
    Private Const HALFTONE = 4

    Private Const WM_ERASEBKGND = 20
    Private Const WM_USER = 1024
    ''' <summary>
    ''' EM_FORMATRANGE is 1024 + 57 = 1081 and EM_SETTARGETDEVICE is 1024 + 72 = 1096.
    ''' </summary>
    Private Const EM_FORMATRANGE = (WM_USER + 57)
    Private Const EM_SETTARGETDEVICE = (WM_USER + 72)

    Private Const GWL_EXSTYLE = (-20)
    Private Const GWL_STYLE = (-16)

    Private Const WS_EX_TRANSPARENT = &H20

    ''' <summary>
    ''' The getter returns the stored value in both branches. The setter never stores 0: positive
    ''' values are kept, and 0 or negatives are clamped to at most -1, so Width = 0 reads back as -1
    ''' and renders flipped at size 1.
    ''' </summary>
    Public Property Width() As Long
        Get
            If l_Width > 0 Then
                Width = l_Width
            Else
                Width = l_Width
            End If
        End Get
        Set(value As Long)
            If value > 0 Then
                l_Width = value
                If l_Width < 1 Then l_Width = 1
            Else
                l_Width = value
                If l_Width > -1 Then l_Width = -1
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rule as Width, so Height = 0 reads back as -1.
    ''' </summary>
    Public Property Height() As Long
        Get
            If l_Height > 0 Then
                Height = l_Height
            Else
                Height = l_Height
            End If
        End Get
        Set(value As Long)
            If value > 0 Then
                l_Height = value
                If l_Height < 1 Then l_Height = 1
            Else
                l_Height = value
                If l_Height > -1 Then l_Height = -1
            End If
        End Set
    End Property

    Public Sub GetHTMLCode()

    End Sub

    ''' <summary>
    ''' Defaults: a 200 by 200 unrotated box, full opacity, anti-aliasing on, no feather or border,
    ''' and a custom gradient fill. The sample RTF is written to the field directly, bypassing the
    ''' setter's normalisation, and RtfTextBackgroundStyle stays Nothing.
    ''' </summary>
    Public Sub New()
        NameS = "Deafult RTF Text"

        l_RTF_Text = "{\rtf1\fbidis\ansi\ansicpg1252\deff0{\fonttbl{\f0\fnil\fcharset0 Arial;}}\viewkind4\uc1\pard\ltrpar\lang1033\f0\fs60 Text\fs17  \fs30 Text\fs17  Text\par }"


        Width = 200
        Height = 200
        Angle = 0

        FillOpc = 100

        AntiAlias = 1
        Density = 100
        Feather = 0
        SharpTextFeather = 0
        NegativeText = 0
        EffectsSecurityBorder = 0

        RtfTextFillStyle = New Cls2010Styles(True)
        RtfTextFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient

    End Sub

End Class
