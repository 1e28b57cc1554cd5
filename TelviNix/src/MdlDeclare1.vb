''' <summary>
''' Shared declarations: point and rectangle records, the path-text font, the sizing and alignment
''' types of the board and resize dialogs, the inner image format, the version reader of data
''' strings and the message helpers that drive the hidden RTF editor.
''' </summary>
Public Module MdlDeclare1

    Public Structure POINTAPI
        Public X As Integer
        Public Y As Integer
    End Structure

    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Font of a text-over-path object, kept as family, size and style so each part can be
    ''' changed alone and stored in history scripts (Name.Name, Size, Style). A value, so an
    ''' object with no path text gives an empty one: no Name, size 0.
    ''' </summary>
    Public Structure StdFont
        Public Name As FontFamily
        Public Size As Single
        Public Style As System.Drawing.FontStyle
    End Structure

    ''' <summary>
    ''' The values are the item indexes of the mode combos in FrmBoardSize and FrmResizeImage.
    ''' </summary>
    Public Enum ImageSizingMode
        ModeAbsolute = 0
        Expand = 1
        Contract = 2
        ModeRelativPepercentage = 3
    End Enum

    Public Enum PPPContentAlignment
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        MiddleCenter
        MiddleRight
        BottomLeft
        BottomCenter
        BottomRight
        Custom
    End Enum

    ''' <summary>
    ''' Written as a number in style records; the readers take 0 as PNG and 1 as JPG.
    ''' </summary>
    Public Enum PPP_InnerFileCompresstionFormat
        PPP_CompresstionFormat_PNG = 0
        PPP_CompresstionFormat_JPEG = 1
    End Enum

    Public Structure ImageContentAlignment
        Public AlignmentMode As PPPContentAlignment
        Public CustomAlignX As Long
        Public CustomAlignY As Long
    End Structure

    ''' <summary>
    ''' What the board size and resize dialogs are opened with and hand back. In
    ''' ModeRelativPepercentage DesWi and DesHe are percents of SrcWiPx and SrcHePx; in the other
    ''' modes they are in Units.
    ''' </summary>
    Public Structure ImageSizingProperties
        Public SizingMode As ImageSizingMode
        Public Units As EnumUnitsName
        Public SrcWiPx As Double
        Public SrcHePx As Double
        Public DesWi As Double
        Public DesHe As Double
        Public DesDPI As Integer
        Public ResizeType As RenderPreviewImageMode
        Public Alignment As ImageContentAlignment
        Public ExpandBGLayer As Boolean
        Public BorderBGStyle As Cls2010Styles
        Public ResizeBitmapAlgorithm As Integer
        Public ResizeEffectsLevel As Boolean
        Public ResizeTextFonts As Boolean
        Public ResizeVectorialRelateds As Boolean
    End Structure

    ''' <summary>
    ''' Version of a data string, or -1 when it carries none. A header made by
    ''' CreatePPPInfoStrHeader holds it in its third field; an older record opens with its type
    ''' name, a splitter tag and "V" with the version, e.g. "PPP_Grad_Data&lt;CG_ID&gt;V1.01&lt;CG_S&gt;...".
    ''' </summary>
    Public Function GetPPPAnyItemVersion(ByVal ItemStringData As String) As Double
        If Mid(ItemStringData, 1, 20) = "PPP_INFO_STR_FORMAT_" Then
            Dim HeaderFields() As String = Split(Mid(ItemStringData, 1, PPPInfoStrHeaderSize), PPPInfoStrHeaderSplitter)
            If UBound(HeaderFields) < 2 Then Return -1
            Return CDbl(HeaderFields(2))
        End If
        Dim TagEnd As Integer = InStr(ItemStringData, ">")
        If TagEnd = 0 OrElse Mid(ItemStringData, TagEnd + 1, 1) <> "V" Then Return -1
        ' Val stops at the next tag's "<".
        Return Val(Mid(ItemStringData, TagEnd + 2))
    End Function

    ''' <summary>
    ''' Hands a window message straight to the window procedure of the control owning hWnd and
    ''' returns its result, as user32's SendMessage does for a window of this thread. Done through
    ''' the control itself so it also runs where user32 does not exist (Mono).
    ''' </summary>
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        Dim l_Ctl As Control = Control.FromHandle(hWnd)
        If l_Ctl Is Nothing Then Return IntPtr.Zero
        ' A left-button-down message always carries MK_LBUTTON; Mono takes the button from it.
        If Msg = &H201 Then wParam = New IntPtr(wParam.ToInt64() Or 1)
        Dim l_WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, New Type() {GetType(Message).MakeByRefType()}, Nothing)
        Dim l_Args() As Object = {Message.Create(hWnd, Msg, wParam, lParam)}
        l_WndProc.Invoke(l_Ctl, l_Args)
        Return CType(l_Args(0), Message).Result
    End Function

    ''' <summary>
    ''' Packs a client point into a mouse message lParam: x in the low word, y in the high word.
    ''' </summary>
    Public Function MakeLParam(ByVal LoWord As Integer, ByVal HiWord As Integer) As IntPtr
        Return New IntPtr((HiWord << 16) Or (LoWord And &HFFFF))
    End Function

End Module
