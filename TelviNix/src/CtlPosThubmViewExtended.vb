''' <summary>
''' A user control that pairs the thumbnail viewer CtlPosThubmView1 with a file-name label, lays
''' both out according to the chosen view style, and handles selection colouring. PreviewImageFile
''' records the path, shows its file name and asks the inner viewer to render it. UpdateView
''' re-arranges the children whenever the control is resized, a margin changes or the style changes.
''' Clicks on either child are re-raised as this control's own clicks, and the inner viewer's
''' request for a preview bitmap is passed outward so a host handler can fill it in by reference.
''' </summary>
Public Class CtlPosThubmViewExtended
    '這個control整合了posctlThubmViewer以及lblfilename，排列好，如果lblfilename需要view的話
    Private l_MarginHor As Integer = 10
    Private l_MarginVer As Integer = 10
    ''' <summary>
    ''' The bitmap is ByRef so that a handler can hand back an image, which then returns through the
    ''' inner viewer's event.
    ''' </summary>
    Public Event ProvideUserPreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As Bitmap)

    Private l_Selected As Boolean = False
    Private l_CurFile As String
    ''' <summary>
    ''' Captured when Selected becomes True and restored when it becomes False.
    ''' </summary>
    Private BeforeSelectBGColor As Color
    Private l_CtlViewStyle As ViewStyle = ViewStyle.StandardView_ImageFrameCaption

    ''' <summary>
    ''' Color is a structure, so an omitted BGcolor arrives as an empty Color, equals Nothing and
    ''' falls back to BackColor. With RefreshThumb False only the path and label change.
    ''' </summary>
    Public Sub PreviewImageFile(ByVal l_FilePath As String, Optional ByVal BGcolor As System.Drawing.Color = Nothing, Optional ByVal RefreshThumb As Boolean = True)
        If BGcolor = Nothing Then BGcolor = Me.BackColor
        l_CurFile = l_FilePath
        ' Only the last path component is shown, e.g. the name and extension of the file.
        Me.LblFileName.Text = Microsoft.VisualBasic.FileIO.FileSystem.GetName(l_FilePath)
        If RefreshThumb Then Me.CtlPosThubmView1.PreviewFile(l_FilePath, BGcolor, True)
    End Sub

    Public ReadOnly Property CurFileName() As String
        Get
            Return l_CurFile
        End Get
    End Property


    Public Property MarginHorizontal() As Integer
        Get
            Return l_MarginHor
        End Get
        Set(ByVal value As Integer)
            l_MarginHor = value
            ' Caps the margin at 45% of the width, e.g. Width 100 gives 0.9*100/2 = 45, converted
            ' back to Integer before the layout is redone.
            If l_MarginHor > 0.9 * Me.Width / 2 Then l_MarginHor = 0.9 * Me.Width / 2
            UpdateView()
        End Set
    End Property
    Public Property MarginVertical() As Integer
        Get
            Return l_MarginVer
        End Get
        Set(ByVal value As Integer)
            l_MarginVer = value
            ' Same clamp against the height.
            If l_MarginVer > 0.9 * Me.Height / 2 Then l_MarginVer = 0.9 * Me.Height / 2
            UpdateView()
        End Set
    End Property

    Public Enum ViewStyle
        StandardView_ImageFrameCaption
        ImageOnly
    End Enum

    Private Sub UpdateView()
        Select Case l_CtlViewStyle
            Case ViewStyle.StandardView_ImageFrameCaption
                Me.Margin = New Padding(2) '預留空間
                Me.RectangleShape1.Visible = True
                Me.LblFileName.Visible = True

                ' Gap in pixels between the thumbnail's bottom and the label.
                Dim l_LabelSpace As Integer = 3
                Me.CtlPosThubmView1.Left = l_MarginHor
                Me.CtlPosThubmView1.Top = l_MarginVer
                Me.CtlPosThubmView1.Width = Math.Max(Me.Width - 2 * l_MarginHor, 1)
                ' The label's height comes off the thumbnail, e.g. Height 150, margin 10, label
                ' 20: 130 - 20 = 110, so the label top is 10 + 110 + 3 = 123.
                Me.CtlPosThubmView1.Height = Math.Max(Me.Height - 2 * l_MarginVer, 1) - Me.LblFileName.Height
                Me.LblFileName.Left = l_MarginHor
                Me.LblFileName.Top = Me.CtlPosThubmView1.Top + Me.CtlPosThubmView1.Height + l_LabelSpace
                Me.LblFileName.Width = Me.CtlPosThubmView1.Width
            Case ViewStyle.ImageOnly
                Me.Margin = New Padding(1) '預留一個像素的空間 以畫出parent background
                ' These locals shadow the fields, so this style lays out with zero margins while
                ' the stored margins stay for the standard view.
                Dim l_MarginHor As Integer = 0
                Dim l_MarginVer As Integer = 0
                ' Any exception from hiding the shape is ignored so the rest of the layout still
                ' runs.
                Try
                    Me.RectangleShape1.Visible = False
                Catch ex As Exception

                End Try
                Me.LblFileName.Visible = False
                Me.CtlPosThubmView1.Left = l_MarginHor
                Me.CtlPosThubmView1.Top = l_MarginVer
                Me.CtlPosThubmView1.Width = Math.Max(Me.Width - 2 * l_MarginHor, 1)
                Me.CtlPosThubmView1.Height = Math.Max(Me.Height - 2 * l_MarginVer, 1)
        End Select


    End Sub
    Private Sub CtlPosThubmViewExtended_ProvideUserPreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As System.Drawing.Bitmap) Handles CtlPosThubmView1.ProvidePreivewBmpToToUnknowFilteType
        ' Relays the inner viewer's request; whatever the host assigns to l_PreviewBmp flows back
        ' through the ByRef chain.
        RaiseEvent ProvideUserPreivewBmpToToUnknowFilteType(l_FilePath, l_PreviewBmp)
    End Sub

    Private Sub CtlPosThubmViewExtended_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        UpdateView()
    End Sub


    Public Property Selected() As Boolean
        Get
            Return l_Selected
        End Get
        Set(ByVal value As Boolean)
            l_Selected = value
            If l_Selected Then
                BeforeSelectBGColor = Me.BGColor
                Me.HighlightColor = SystemColors.Highlight
                Me.TextColor = SystemColors.HighlightText
            Else
                Try
                    ' Restores the colour saved at selection; if that raises, ButtonFace is used
                    ' instead.
                    Me.HighlightColor = BeforeSelectBGColor
                Catch ex As Exception
                    Me.HighlightColor = System.Drawing.SystemColors.ButtonFace
                End Try
                ' Selected and unselected text colours are fixed system colours, not the previous
                ' label colour.
                Me.TextColor = SystemColors.ControlText
            End If
        End Set
    End Property

    Private Sub CtlPosThubmView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtlPosThubmView1.Click
        ' Re-raised so that hosts see a click anywhere on the control, not only on its bare
        ' background.
        Me.OnClick(e)
    End Sub

    Private Sub CtlPosThubmView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtlPosThubmView1.DoubleClick
        Me.OnDoubleClick(e)
    End Sub

    Private Sub LblFileName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblFileName.Click
        Me.OnClick(e)
    End Sub

    Private Sub LblFileName_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblFileName.DoubleClick
        Me.OnDoubleClick(e)
    End Sub


    Public Property BGColor() As Color
        Get
            Return Me.BackColor
        End Get
        Set(ByVal value As Color)
            ' Pushes one colour to the control, the frame shape, the viewer and the label so they
            ' read as one surface.
            Me.BackColor = value
            Try
                Me.RectangleShape1.FillColor = value
            Catch ex As Exception

            End Try
            Me.CtlPosThubmView1.BGColor = value
            Me.LblFileName.BackColor = value
        End Set
    End Property
    Public Property HighlightColor() As Color
        Get
            ' With the frame hidden (ImageOnly) the highlight is the control's own BackColor
            ' instead of the shape fill.
            If Me.RectangleShape1.Visible = True Then
                Return Me.RectangleShape1.FillColor
            Else
                Return Me.BackColor
            End If
        End Get
        Set(ByVal value As Color)
            If Me.RectangleShape1.Visible = True Then
                Me.RectangleShape1.FillColor = value
                Me.CtlPosThubmView1.BGColor = value
                Me.LblFileName.BackColor = value
            Else
                Me.BackColor = value
            End If

        End Set
    End Property
    Public Property TextColor() As Color
        Get
            Return Me.LblFileName.ForeColor
        End Get
        Set(ByVal value As Color)
            Me.LblFileName.ForeColor = value
        End Set
    End Property

    Public Property ControlViewStyle() As ViewStyle
        Get
            Return l_CtlViewStyle
        End Get
        Set(ByVal value As ViewStyle)
            l_CtlViewStyle = value
            ' The layout is redone at once, switching margins, frame and label visibility.
            UpdateView()
        End Set
    End Property

End Class
