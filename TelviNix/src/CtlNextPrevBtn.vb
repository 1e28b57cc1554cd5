''' <summary>
''' Draws a Next or Back button from an arrow shape and a text label, and recolors both together as
''' the pointer enters, presses, releases and leaves. ButtonType sets the label text and mirrors the
''' arrow for Back. Every mouse handler sets the shape's solid fill, copies that color to the
''' label's ForeColor and repaints. Clicks on either child are re-raised as this control's own
''' Click. The splitter is recomputed from the height and font size on each resize or font change.
''' </summary>
Public Class CtlNextPrevBtn
    Private l_ButtonNormalColor As System.Drawing.Color = SystemColors.ActiveCaptionText
    Private l_ButtonMouseOverColor As System.Drawing.Color = SystemColors.Highlight
    Private l_ButtonMouseDownColor As System.Drawing.Color = SystemColors.MenuHighlight
    Private l_BtnType As CtlNextPrevBtn_ButtonType = CtlNextPrevBtn_ButtonType.ButtonType_Next
    Public UseSystemColors As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent because the setter writes to Label1 and CtlPosShape1,
        ' which exist only from that call on.
        ButtonType = CtlNextPrevBtn_ButtonType.ButtonType_Next
    End Sub

    Private Sub CtlNextPrevBtn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The starting color is taken from l_ButtonNormalColor directly, whatever UseSystemColors
        ' holds.
        CtlPosShape1.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
        CtlPosShape1.ShapeLibrary = pathType.pathType_Arrows_1
        CtlPosShape1.ShapeID = 9
        CtlPosShape1.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        CtlPosShape1.FillStyle.PosStyleType_m_SolidColor = l_ButtonNormalColor
        Label1.ForeColor = CtlPosShape1.FillStyle.PosStyleType_m_SolidColor

        CtlPosShape1.Refresh()
    End Sub

    Public Property ButtonType() As CtlNextPrevBtn_ButtonType
        Get
            Return l_BtnType
        End Get
        Set(ByVal value As CtlNextPrevBtn_ButtonType)
            l_BtnType = value

            ' Back reuses the same arrow flipped horizontally. Any other value only stores
            ' l_BtnType and leaves the text and arrow unchanged.
            Select Case l_BtnType
                Case CtlNextPrevBtn_ButtonType.ButtonType_Next
                    Label1.Text = "Next"
                    CtlPosShape1.FlipH = False
                    CtlPosShape1.Refresh()


                Case CtlNextPrevBtn_ButtonType.ButtonType_Back
                    Label1.Text = "Back"
                    CtlPosShape1.FlipH = True
                    CtlPosShape1.Refresh()

            End Select
        End Set
    End Property

    ''' <summary>
    ''' The three color setters only store the value. They show at the next mouse event, and only
    ''' while UseSystemColors is False.
    ''' </summary>
    Public Property ButtonNormalColor() As System.Drawing.Color
        Get
            Return l_ButtonNormalColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            l_ButtonNormalColor = value
        End Set
    End Property

    Public Property ButtonMouseOverColor() As System.Drawing.Color
        Get
            Return l_ButtonMouseOverColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            l_ButtonMouseOverColor = value
        End Set
    End Property

    Public Property ButtonMouseDownColor() As System.Drawing.Color
        Get
            Return l_ButtonMouseDownColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            l_ButtonMouseDownColor = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards the child's click as this control's Click, so a host handling Click sees clicks on
    ''' the arrow and the label alike.
    ''' </summary>
    Private Sub CtlPosShape1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlPosShape1.Click
        Me.OnClick(e)
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        Me.OnClick(e)
    End Sub


    ''' <summary>
    ''' Handles both children so hovering either one highlights the button. While UseSystemColors is
    ''' True, SystemColors.Highlight replaces ButtonMouseOverColor.
    ''' </summary>
    Private Sub CtlPosShape1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlPosShape1.MouseEnter, Label1.MouseEnter
        CtlPosShape1.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        CtlPosShape1.FillStyle.PosStyleType_m_SolidColor = IIf(UseSystemColors, SystemColors.Highlight, l_ButtonMouseOverColor)
        Label1.ForeColor = CtlPosShape1.FillStyle.PosStyleType_m_SolidColor
        CtlPosShape1.Refresh()
    End Sub

    Private Sub CtlPosShape1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CtlPosShape1.MouseDown, Label1.MouseDown
        CtlPosShape1.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        CtlPosShape1.FillStyle.PosStyleType_m_SolidColor = IIf(UseSystemColors, SystemColors.MenuHighlight, l_ButtonMouseDownColor)
        Label1.ForeColor = CtlPosShape1.FillStyle.PosStyleType_m_SolidColor
        CtlPosShape1.Refresh()
    End Sub

    ''' <summary>
    ''' Returns to the hover color, not the normal one, since the pointer is still over the button
    ''' after release.
    ''' </summary>
    Private Sub CtlPosShape1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CtlPosShape1.MouseUp, Label1.MouseUp
        CtlPosShape1.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        CtlPosShape1.FillStyle.PosStyleType_m_SolidColor = IIf(UseSystemColors, SystemColors.Highlight, l_ButtonMouseOverColor)
        Label1.ForeColor = CtlPosShape1.FillStyle.PosStyleType_m_SolidColor
        CtlPosShape1.Refresh()
    End Sub

    Private Sub CtlPosShape1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlPosShape1.MouseLeave, Label1.MouseLeave
        CtlPosShape1.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        CtlPosShape1.FillStyle.PosStyleType_m_SolidColor = IIf(UseSystemColors, SystemColors.ActiveCaptionText, l_ButtonNormalColor)
        Label1.ForeColor = CtlPosShape1.FillStyle.PosStyleType_m_SolidColor
        CtlPosShape1.Refresh()
    End Sub

    Public Property TextFontSize() As Single
        Get
            Return Label1.Font.Size
        End Get
        Set(ByVal value As Single)
            ' Rebuilds the font from the current family at the new size, always bold, then
            ' re-sizes the splitter for the text.
            Label1.Font = New System.Drawing.Font(Label1.Font.FontFamily, value, System.Drawing.FontStyle.Bold)
            SetSplitterSize()
        End Set
    End Property


    Private Sub SetSplitterSize()
        SplitContainer1.IsSplitterFixed = False
        ' Gives the first panel the height left after the text. For example, Height 50 and size 12
        ' give 50 - 12 - 10 = 28, while Height 15 would give -7 and Math.Max clamps it to 1.
        SplitContainer1.SplitterDistance = Math.Max(1, Me.Height - TextFontSize - 10)
        CtlPosShape1.Refresh()
        ' Relocked so the user cannot drag the splitter.
        SplitContainer1.IsSplitterFixed = True
    End Sub

    Private Sub CtlNextPrevBtn_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetSplitterSize()
    End Sub

End Class
