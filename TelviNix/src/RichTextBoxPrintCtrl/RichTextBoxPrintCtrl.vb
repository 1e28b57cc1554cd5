Imports System.Runtime.InteropServices

Namespace RichTextBoxPrintCtrl
''' <summary>
''' RichTextBox that can draw its formatted text into a bitmap.
''' </summary>
Public Class RichTextBoxPrintCtrl
    Inherits RichTextBox

    <StructLayout(LayoutKind.Sequential)> Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)> Private Structure CHARRANGE
        Public cpMin As Integer            '// First character of range (0 for start of doc)
        Public cpMax As Integer            '// Last character of range (-1 for end of doc)
    End Structure

    <StructLayout(LayoutKind.Sequential)> Private Structure FORMATRANGE
        Public hdc As IntPtr              '// Actual DC to draw on
        Public hdcTarget As IntPtr        '// Target DC for determining text formatting
        Public rc As RECT               '// Region of the DC to draw to (in twips)
        Public rcPage As RECT           '// Region of the whole DC (page size) (in twips)
        Public chrg As CHARRANGE        '// Range of text to draw (see earlier declaration)
    End Structure

    ''' <summary>
    ''' Multiplier to twips. A width of 100 gives 1440 twips, one inch, so input units run 100 per
    ''' inch.
    ''' </summary>
    Private Const AnInch As Double = 14.4
    Private Const WM_USER As Integer = &H400
    ''' <summary>
    ''' EM_FORMATRANGE lays out and draws a text range on a device context.
    ''' </summary>
    Private Const EM_FORMATRANGE As Integer = WM_USER + &H39

    <DllImport("USER32", EntryPoint:="SendMessageA", CharSet:=CharSet.Ansi, _
        SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, _
        ByVal msg As Integer, ByVal wp As IntPtr, _
        ByVal lp As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' x, y, Wi and He use the 100-per-inch units above. Drawing always starts at the first
    ''' character. Returns the index after the last character that fitted, so text past the
    ''' rectangle is not drawn.
    ''' </summary>
    Public Function RenderToBitmap(ByRef l_Bitmap As Bitmap, x As Long, y As Long, Wi As Long, He As Long) As Integer
        Dim Cha As CHARRANGE
        With Cha
            .cpMin = 0
            ' Covers the whole text; -1 would also mean the end.
            .cpMax = Len(Text)
        End With

        ' Mono's rich text box takes no EM_FORMATRANGE: there the box, sized to the rectangle,
        ' paints its own text, which is then drawn at the rectangle's place.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            BorderStyle = Windows.Forms.BorderStyle.None
            ScrollBars = RichTextBoxScrollBars.None
            Using l_Gfx As Graphics = Graphics.FromImage(l_Bitmap)
                Size = New Size(CInt(Wi * l_Gfx.DpiX / 100), CInt(He * l_Gfx.DpiY / 100))
                Using l_Text As New Bitmap(Width, Height)
                    DrawToBitmap(l_Text, New Rectangle(0, 0, Width, Height))
                    l_Gfx.DrawImageUnscaled(l_Text, CInt(x * l_Gfx.DpiX / 100), CInt(y * l_Gfx.DpiY / 100))
                End Using
            End Using
            Return TextLength
        End If

        Dim FoRi As FORMATRANGE
        Dim rHdc As IntPtr
        Dim wPara As New RECT
        Dim lPara As New RECT
        With lPara
            .Top = y * AnInch
            .Bottom = (y + He) * AnInch
            .Left = x * AnInch
            .Right = (x + Wi) * AnInch
        End With
        ' Page rectangle equals the drawing rectangle.
        With wPara
            .Top = y * AnInch
            .Bottom = (y + He) * AnInch
            .Left = x * AnInch
            .Right = (x + Wi) * AnInch
        End With
        Dim Gfx As Graphics
        Gfx = Graphics.FromImage(l_Bitmap)
        rHdc = Gfx.GetHdc
        With FoRi
            .chrg = Cha
            .hdc = rHdc
            ' The bitmap's own DC is also the target, so layout uses the same metrics it is drawn
            ' with.
            .hdcTarget = rHdc
            .rc = lPara
            .rcPage = wPara
        End With
        Dim nres As IntPtr = IntPtr.Zero
        Dim wp As IntPtr = IntPtr.Zero
        ' A nonzero wParam renders; zero would only measure.
        wp = New IntPtr(1)
        Dim lp As IntPtr = IntPtr.Zero
        ' The structure goes to unmanaged memory because lParam is a pointer. The call is
        ' synchronous, so the memory is freed right after it returns.
        lp = Marshal.AllocCoTaskMem(Marshal.SizeOf(FoRi))
        Marshal.StructureToPtr(FoRi, lp, False)
        nres = SendMessage(Me.Handle, EM_FORMATRANGE, wp, lp)
        Marshal.FreeCoTaskMem(lp)
        SendMessage(Me.Handle, EM_FORMATRANGE, IntPtr.Zero, IntPtr.Zero)
        ' The DC must be released before Gfx is used again; Graphics calls fail while the DC is
        ' held.
        Gfx.ReleaseHdc(rHdc)
        Gfx.Dispose()

        ' The result is a character index. On 64-bit the conversion to Integer throws only if it
        ' exceeds the Int32 range.
        If Environment.Is64BitProcess Then
            RenderToBitmap = nres.ToInt64()
        Else
            RenderToBitmap = nres.ToInt32()
        End If
    End Function
End Class
End Namespace
