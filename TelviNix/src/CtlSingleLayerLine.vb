Imports System.Runtime.InteropServices
Imports Telerik.WinControls.UI
Imports Telerik.WinControls
Imports System

''' <summary>
''' One row of a layer list: the fields below hold its two background shades and its selected and
''' active flags, and the events report user edits and clicks on the row's controls to the owner.
''' </summary>
Public Class CtlSingleLayerLine

    ''' <summary>
    ''' Fill colour for the active row: each RGB channel of SystemColors.Highlight times 0.9, so a
    ''' channel of 200 becomes 180.
    ''' </summary>
    Private l_HighlighColor As Color
    ''' <summary>
    ''' Fill colour for a row that is selected but not active: each Highlight channel times 0.75, so
    ''' a channel of 200 becomes 150 and this shade is darker than the active one.
    ''' </summary>
    Private l_SelectedColor As Color

    ''' <summary>
    ''' Raised ByRef with the row itself, so a handler can tell which row of the list was clicked.
    ''' </summary>
    Public Event LayerActivated(ByRef l_LayerLineCtl As CtlSingleLayerLine)
    Public Event GroupButtonClicked(ByRef l_LayerLineCtl As CtlSingleLayerLine)
    ''' <summary>
    ''' The four opacity events follow the slider's drag life cycle (start, each step, end,
    ''' committed value); each one sends CInt of the slider's current Value, not the argument the
    ''' slider passed.
    ''' </summary>
    Public Event Opacity_ChangeStarted(ByVal l_StartOpacityValue As Integer)
    Public Event Opacity_Changing(ByVal l_CurOpacityValue As Integer)
    Public Event Opacity_ChangeEnded(ByVal l_EndOpacityValue As Integer)
    Public Event Opacity_SetNewValue(ByVal l_NewOpacityValue As Integer)
    Public Event LayerVisiblityChanged(ByVal l_NewVisibilityValue As Boolean)
    Public Event LayerMaskLockModeChanged(ByVal l_NewLockMaskValue As MaskLockOptions)
    Public Event LayerAlphaMaskEnabledChanged(ByVal l_AlphaMaskEnabledValue As Boolean)
    Public Event LayerBlendModeChanged(ByVal l_NewBlendMode As VObj_BlendMode)

    ''' <summary>
    ''' Backing flags for SelectedLayer and ActiveLayer; clearing SelectedLayer also clears the
    ''' active flag.
    ''' </summary>
    Private l_SelectedLayer As Boolean
    Private l_ActiveLayer As Boolean

    ''' <summary>
    ''' Public field that FillLineInfo fills with the object's VobjInnerCollection_KeyID.
    ''' </summary>
    Public Related_VObjInnerClcKey As String

    Public Sub New()
        ' llamada necesaria para el Diseñador.
        InitializeComponent()

        ' Long channels are passed to FromArgb; CLng rounds half to even, so 0.9 * 215 = 193.5
        ' becomes 194.
        Dim l_R, l_G, l_B As Long
        With System.Drawing.SystemColors.Highlight
            l_R = CLng(0.9 * .R)
            l_G = CLng(0.9 * .G)
            l_B = CLng(0.9 * .B)
        End With
        l_HighlighColor = System.Drawing.Color.FromArgb(255, l_R, l_G, l_B)
        With System.Drawing.SystemColors.Highlight
            l_R = CLng(0.75 * .R)
            l_G = CLng(0.75 * .G)
            l_B = CLng(0.75 * .B)
        End With
        l_SelectedColor = System.Drawing.Color.FromArgb(255, l_R, l_G, l_B)

        'Cargamos las opciones de la propiedad Modo de FUSION
        Me.CmbBlendMode.Visible = False
        ' The combo is hidden while FillBlendModeComboBoxForRasterActions loads its items, then
        ' index 0 is selected so that the LayerBlendMode getter always has a selected item to
        ' cast.
        Call FillBlendModeComboBoxForRasterActions(Me.CmbBlendMode)
        Me.CmbBlendMode.SelectedIndex = 0
        Me.CmbBlendMode.Visible = True

        ' Handlers are attached only here, after index 0 is set, so setting up the row raises no
        ' change events. AddHandler is used instead of Handles so the property setters can detach
        ' and reattach these handlers around changes made in code.
        AddHandler Me.CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
        AddHandler Me.ChkLayerVisibility.CheckedChanged, AddressOf ChkLayerVisibility_CheckedChanged
        AddHandler Me.ChkLockLayerTransMask.CheckedChanged, AddressOf ChkLockLayerTransMask_CheckedChanged
        AddHandler Me.ChkDisableAlphaMask.CheckedChanged, AddressOf ChkDisableAlphaMask_CheckedChanged
    End Sub

    Private Sub CtlSingleLayerLine_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MdlMain.ApplySkin(Me, True)
    End Sub

    ''' <summary>
    ''' Writes the label only when the text differs, which saves a needless repaint.
    ''' </summary>
    Public Property LayerName() As String
        Get
            LayerName = Me.LblLayerName.Text
        End Get
        Set(ByVal value As String)
            If Me.LblLayerName.Text <> value Then
                Me.LblLayerName.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Opacity is the slider value, read and written as Single; the setter skips equal values.
    ''' </summary>
    Public Property Opacity() As Single
        Get
            Opacity = Me.SldOpacity.Value
        End Get
        Set(ByVal value As Single)
            If Me.SldOpacity.Value <> value Then
                Me.SldOpacity.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The visibility checkbox is inverted: Checked means the layer is hidden, so the getter
    ''' returns Not Checked.
    ''' </summary>
    Public Property LayerIsVisible() As Boolean
        Get
            LayerIsVisible = Not Me.ChkLayerVisibility.Checked
        End Get
        Set(ByVal value As Boolean)
            ' The setter acts only when the box must change. It detaches the handler so that
            ' setting the value in code does not raise LayerVisiblityChanged, and it swaps the eye
            ' image itself because the handler that normally does this is detached.
            If Me.ChkLayerVisibility.Checked <> Not value Then
                RemoveHandler Me.ChkLayerVisibility.CheckedChanged, AddressOf ChkLayerVisibility_CheckedChanged
                Me.ChkLayerVisibility.Checked = Not value
                If Not Me.ChkLayerVisibility.Checked = True Then
                    Me.ChkLayerVisibility.ImageKey = "VisibleOn"
                Else
                    Me.ChkLayerVisibility.ImageKey = "VisibleOff"
                End If
                AddHandler Me.ChkLayerVisibility.CheckedChanged, AddressOf ChkLayerVisibility_CheckedChanged
            End If
        End Set
    End Property

    Public Property LayerMaskLockMode() As MaskLockOptions
        Get
            If Me.ChkLockLayerTransMask.Checked = True Then
                LayerMaskLockMode = MaskLockOptions.MaskIs_Locked
            Else
                LayerMaskLockMode = MaskLockOptions.MaskIs_Unlocked
            End If
        End Get
        Set(ByVal value As MaskLockOptions)
            ' Unlike the other setters, this one writes the checkbox and refreshes its image every
            ' time, with no equality test. The handler is detached so LayerMaskLockModeChanged
            ' never fires from code.
            RemoveHandler Me.ChkLockLayerTransMask.CheckedChanged, AddressOf ChkLockLayerTransMask_CheckedChanged
            If value = MaskLockOptions.MaskIs_Locked Then
                Me.ChkLockLayerTransMask.Checked = True
            Else
                Me.ChkLockLayerTransMask.Checked = False
            End If
            If Me.ChkLockLayerTransMask.Checked = False Then
                Me.ChkLockLayerTransMask.ImageKey = "UnLockLayerMask"
            Else
                Me.ChkLockLayerTransMask.ImageKey = "LockLayerMask"
            End If
            AddHandler Me.ChkLockLayerTransMask.CheckedChanged, AddressOf ChkLockLayerTransMask_CheckedChanged
        End Set
    End Property

    ''' <summary>
    ''' Also inverted: Checked means the alpha mask is disabled. The setter mirrors LayerIsVisible,
    ''' setting the image key itself while the handler is detached.
    ''' </summary>
    Public Property AlphaMaskEnabled() As Boolean
        Get
            AlphaMaskEnabled = Not Me.ChkDisableAlphaMask.Checked
        End Get
        Set(ByVal value As Boolean)
            If Me.ChkDisableAlphaMask.Checked <> Not value Then
                RemoveHandler Me.ChkDisableAlphaMask.CheckedChanged, AddressOf ChkDisableAlphaMask_CheckedChanged
                Me.ChkDisableAlphaMask.Checked = Not value
                If Me.ChkDisableAlphaMask.Checked = False Then
                    Me.ChkDisableAlphaMask.ImageKey = "AlphaMaskEnabled"
                Else
                    Me.ChkDisableAlphaMask.ImageKey = "AlphaMaskDisabled"
                End If
                AddHandler Me.ChkDisableAlphaMask.CheckedChanged, AddressOf ChkDisableAlphaMask_CheckedChanged
            End If
        End Set
    End Property

    Public Property LayerBlendMode() As VObj_BlendMode
        Get
            ' Casts the selected combo item to ClsBlendModeItem and reads its Value; this depends
            ' on an item being selected, which the constructor ensures.
            LayerBlendMode = CType(Me.CmbBlendMode.SelectedItem, ClsBlendModeItem).Value
        End Get
        Set(ByVal value As VObj_BlendMode)
            ' Searches the items in order for the first whose Value matches and selects it. If no
            ' item matches, the selection stays as it was. Because the handler is detached, no
            ' LayerBlendModeChanged event is raised.
            If value <> CType(Me.CmbBlendMode.SelectedItem, ClsBlendModeItem).Value Then
                RemoveHandler Me.CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
                Dim i As Integer
                For i = 0 To Me.CmbBlendMode.Items.Count - 1
                    If CType(Me.CmbBlendMode.Items(i), ClsBlendModeItem).Value = value Then
                        Me.CmbBlendMode.SelectedIndex = i
                        Exit For
                    End If
                Next i
                AddHandler Me.CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copies one object's state into the row. It works through the property setters (except
    ''' opacity, which goes straight to the slider), so none of the row's change events fire. It
    ''' then sets the highlight, the group badge and, when either refresh flag is true, both preview
    ''' thumbnails.
    ''' </summary>
    Public Sub FillLineInfo(ByRef l_VObj As Cls2010VectorialObject, ByRef l_ActivePPPImageCtl As CtlPPPImager, Optional ByVal RefreshLayerImage As Boolean = True, Optional ByVal RefreshLayerAlphaMask As Boolean = True)

        Me.LayerName = l_VObj.ObjectName
        Me.Related_VObjInnerClcKey = l_VObj.VobjInnerCollection_KeyID
        Me.SldOpacity.Value = l_VObj.FillOpacity
        Me.LayerIsVisible = l_VObj.Visible
        Me.LayerMaskLockMode = l_VObj.MaskLockMode
        Me.AlphaMaskEnabled = l_VObj.ObjectAlphaMaskEnabled
        Me.LayerBlendMode = l_VObj.BlendMode


        ' The order matters. ActiveLayer is set after SelectedLayer so the active shade wins. In
        ' the selected-only case ActiveLayer=False comes first, because it resets the panel to
        ' SystemColors.Control, and SelectedLayer=True then paints the selected shade.
        If l_VObj Is l_ActivePPPImageCtl.ActiveVObjRef Then
            Me.SelectedLayer = True
            Me.ActiveLayer = True
        ElseIf l_VObj.Selected = True Then
            Me.ActiveLayer = False
            Me.SelectedLayer = True
        Else
            Me.ActiveLayer = False
            Me.SelectedLayer = False
        End If
        ' A RelatedGroupClassID of 0 means no group and hides the badge. Otherwise the badge is
        ' shown, taking the group's colour only when the active frame and the group are both
        ' found; if not, it keeps its previous colour.
        If l_VObj.RelatedGroupClassID = 0 Then
            Me.PicGroupedObj.Visible = False
        Else
            Dim l_ActivePPPImageHolder As ClsPPPImageHolder
            l_ActivePPPImageCtl.GetActiveFrame(l_ActivePPPImageHolder)
            If Not l_ActivePPPImageHolder Is Nothing Then
                Dim l_GroupRef As ClsGroupVObj
                l_GroupRef = l_ActivePPPImageHolder.GetGroupRef(l_VObj.RelatedGroupClassID)
                If Not l_GroupRef Is Nothing Then
                    PicGroupedObj.BackColor = l_GroupRef.GroupViewColor
                End If
            End If
            PicGroupedObj.Visible = True
        End If
        ' Either flag rebuilds both previews, since both bitmaps are fetched and laid out
        ' together.
        If RefreshLayerImage Or RefreshLayerAlphaMask Then
            Dim l_MaxSizeLeft As Integer
            Dim l_MaxSizeHeight As Integer
            Dim l_VObjImageBMP As Bitmap
            Dim l_VObjAlphaMAskBmp As Bitmap

            Call l_VObj.GetLayerPreviewImage(l_VObjImageBMP)
            Call l_VObj.GetLayerPreviewAlphaMask(l_VObjAlphaMAskBmp)

            ' Preview width is the panel width minus the slider, lock checkbox and blend combo
            ' widths, less a 10 px margin. Preview height runs from the top of the visibility
            ' checkbox to the bottom of the lock checkbox.
            l_MaxSizeLeft = Me.PanelMain.Width - Me.SldOpacity.Width - Me.ChkLockLayerTransMask.Width - Me.CmbBlendMode.Width - 10
            l_MaxSizeHeight = Me.ChkLockLayerTransMask.Top + Me.ChkLockLayerTransMask.Height - Me.ChkLayerVisibility.Top

            If l_VObjAlphaMAskBmp Is Nothing Then
                Me.PicLayerImagePreview.Width = l_MaxSizeLeft
                Me.PicLayerImagePreview.Height = l_MaxSizeHeight
            Else
                Me.PicLayerImagePreview.Width = CInt(0.75 * l_MaxSizeLeft)
                Me.PicLayerImagePreview.Height = CInt(0.75 * l_MaxSizeHeight)
                Me.PicLayerAlphaMaskPreview.Width = Me.PicLayerImagePreview.Width
                Me.PicLayerAlphaMaskPreview.Height = Me.PicLayerImagePreview.Height
            End If

            If Not l_VObjImageBMP Is Nothing Then
                ' The thumbnail is ARGB and is first filled by DrawTransparentBG_Bmp, so the layer
                ' is drawn over that backdrop. The helper's Graphics is disposed straight after.
                Dim l_HighQualityRedimmedImage As Bitmap = New Bitmap(Me.PicLayerImagePreview.Width, Me.PicLayerImagePreview.Height, Imaging.PixelFormat.Format32bppArgb)
                Dim l_DrawFunc As Cls2010GdiPlusDraw
                l_DrawFunc = New Cls2010GdiPlusDraw
                l_DrawFunc.SetImageBitmap(l_HighQualityRedimmedImage)
                l_DrawFunc.DrawTransparentBG_Bmp(0, 0, l_HighQualityRedimmedImage.Width, l_HighQualityRedimmedImage.Height, 1, 10, 10, Nothing, Nothing, 0, 0)
                l_DrawFunc.Class_Related_Graphics.Dispose()
                l_DrawFunc = Nothing

                Dim l_RedimmedImageHeight, l_RedimmedImageWidth As Long
                Dim l_VObjImageAspectRatio As Double
                ' Letterbox fit that keeps the aspect ratio. For a 400x100 source in 150x30: ratio
                ' 0.25, so width 150 gives height 38 (37.5 rounds to even). That exceeds 30, so
                ' height becomes 30 and width 30/0.25 = 120, drawn at x=(150-120)/2=15, y=0.
                l_VObjImageAspectRatio = CDbl(l_VObjImageBMP.Height) / CDbl(l_VObjImageBMP.Width)
                l_RedimmedImageWidth = l_HighQualityRedimmedImage.Width
                l_RedimmedImageHeight = CLng(l_RedimmedImageWidth * l_VObjImageAspectRatio)
                If l_RedimmedImageHeight > l_HighQualityRedimmedImage.Height Then
                    l_RedimmedImageHeight = l_HighQualityRedimmedImage.Height
                    l_RedimmedImageWidth = CLng(l_RedimmedImageHeight / l_VObjImageAspectRatio)
                End If
                Dim big As Graphics
                big = Graphics.FromImage(l_HighQualityRedimmedImage)
                big.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                big.DrawImage(l_VObjImageBMP, CInt((l_HighQualityRedimmedImage.Width - l_RedimmedImageWidth) / 2), CInt((l_HighQualityRedimmedImage.Height - l_RedimmedImageHeight) / 2), l_RedimmedImageWidth, l_RedimmedImageHeight)
                big.Dispose()

                ' The new image is assigned before the old one is disposed, so the PictureBox
                ' never holds a disposed bitmap.
                Dim l_OldPreviewImage As System.Drawing.Image = Me.PicLayerImagePreview.Image
                Me.PicLayerImagePreview.Image = l_HighQualityRedimmedImage
                If Not l_OldPreviewImage Is Nothing Then l_OldPreviewImage.Dispose()
                l_HighQualityRedimmedImage = Nothing
            End If

            If Not l_VObjAlphaMAskBmp Is Nothing Then
                ' The mask thumbnail uses Format32bppRgb, with no alpha. DrawRectangle is called
                ' over the full bitmap with Color.Black before the mask is scaled in with the same
                ' fit as the layer image.
                Dim l_HighQualityRedimmedAlphaMAsk As Bitmap = New Bitmap(Me.PicLayerAlphaMaskPreview.Width, Me.PicLayerAlphaMaskPreview.Height, Imaging.PixelFormat.Format32bppRgb)
                Dim l_DrawFunc As Cls2010GdiPlusDraw
                l_DrawFunc = New Cls2010GdiPlusDraw
                l_DrawFunc.SetImageBitmap(l_HighQualityRedimmedAlphaMAsk)
                l_DrawFunc.DrawRectangle(0, 0, l_HighQualityRedimmedAlphaMAsk.Width, l_HighQualityRedimmedAlphaMAsk.Height, 1, Nothing, Color.Black, False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                l_DrawFunc.Class_Related_Graphics.Dispose()
                l_DrawFunc = Nothing

                Dim l_RedimmedImageHeight, l_RedimmedImageWidth As Long
                Dim l_VObjImageAspectRatio As Double
                l_VObjImageAspectRatio = CDbl(l_VObjAlphaMAskBmp.Height) / CDbl(l_VObjAlphaMAskBmp.Width)
                l_RedimmedImageWidth = l_HighQualityRedimmedAlphaMAsk.Width
                l_RedimmedImageHeight = CLng(l_RedimmedImageWidth * l_VObjImageAspectRatio)
                If l_RedimmedImageHeight > l_HighQualityRedimmedAlphaMAsk.Height Then
                    l_RedimmedImageHeight = l_HighQualityRedimmedAlphaMAsk.Height
                    l_RedimmedImageWidth = CLng(l_RedimmedImageHeight / l_VObjImageAspectRatio)
                End If
                Dim big As Graphics
                big = Graphics.FromImage(l_HighQualityRedimmedAlphaMAsk)
                big.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                big.DrawImage(l_VObjAlphaMAskBmp, CInt((l_HighQualityRedimmedAlphaMAsk.Width - l_RedimmedImageWidth) / 2), CInt((l_HighQualityRedimmedAlphaMAsk.Height - l_RedimmedImageHeight) / 2), l_RedimmedImageWidth, l_RedimmedImageHeight)
                big.Dispose()

                Dim l_OldAlphaMaskPreview As System.Drawing.Image = Me.PicLayerAlphaMaskPreview.Image
                Me.PicLayerAlphaMaskPreview.Image = l_HighQualityRedimmedAlphaMAsk
                If Not l_OldAlphaMaskPreview Is Nothing Then l_OldAlphaMaskPreview.Dispose()
                l_HighQualityRedimmedAlphaMAsk = Nothing
                ' Puts the mask thumbnail in the bottom-right corner of the full preview box, 2 px
                ' inside it, partly over the smaller image preview.
                Me.PicLayerAlphaMaskPreview.Left = Me.PicLayerImagePreview.Left + l_MaxSizeLeft - Me.PicLayerAlphaMaskPreview.Width - 2
                Me.PicLayerAlphaMaskPreview.Top = Me.PicLayerImagePreview.Top + l_MaxSizeHeight - Me.PicLayerAlphaMaskPreview.Height - 2
                Me.PicLayerAlphaMaskPreview.Visible = True
                ' Sets the disable-mask checkbox over the mask thumbnail's bottom-right corner,
                ' overhanging it by 2 px.
                Me.ChkDisableAlphaMask.Left = Me.PicLayerAlphaMaskPreview.Left + Me.PicLayerAlphaMaskPreview.Width - Me.ChkDisableAlphaMask.Width + 2
                Me.ChkDisableAlphaMask.Top = Me.PicLayerAlphaMaskPreview.Top + Me.PicLayerAlphaMaskPreview.Height - Me.ChkDisableAlphaMask.Height + 2
                Me.ChkDisableAlphaMask.Visible = True
            Else
                ' With no mask, both the mask preview and its toggle are hidden, and the image
                ' preview keeps the full box size set above.
                Me.PicLayerAlphaMaskPreview.Visible = False
                Me.ChkDisableAlphaMask.Visible = False
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Paints the highlight shade when set to true, or the Control colour when set to false. It
    ''' repaints only when the panel colour differs, and a new Font in bold or regular style is
    ''' built from the current one.
    ''' </summary>
    Public Property ActiveLayer() As Boolean
        Get
            ActiveLayer = l_ActiveLayer
        End Get
        Set(ByVal NewValue As Boolean)
            l_ActiveLayer = NewValue
            If l_ActiveLayer = True Then
                If Me.PanelMain.BackColor <> l_HighlighColor Then
                    Me.PanelMain.BackColor = l_HighlighColor
                    Me.RectShapeFrame1.FillColor = l_HighlighColor
                    Me.LblLayerName.ForeColor = System.Drawing.SystemColors.HighlightText
                    Me.LblLayerName.Font = New System.Drawing.Font(Me.LblLayerName.Font, System.Drawing.FontStyle.Bold)
                End If
            Else
                ' Setting false resets to Control colour even if the row is still selected, which
                ' is why FillLineInfo orders its calls as it does. The frame takes the control's
                ' own BackColor.
                If Me.PanelMain.BackColor <> System.Drawing.SystemColors.Control Then
                    Me.PanelMain.BackColor = System.Drawing.SystemColors.Control
                    Me.RectShapeFrame1.FillColor = Me.BackColor
                    Me.LblLayerName.ForeColor = System.Drawing.SystemColors.ControlText
                    Me.LblLayerName.Font = New System.Drawing.Font(Me.LblLayerName.Font, System.Drawing.FontStyle.Regular)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works like ActiveLayer but with the selected shade. Deselecting also clears the active flag,
    ''' though the setter does not call ActiveLayer.
    ''' </summary>
    Public Property SelectedLayer() As Boolean
        Get
            SelectedLayer = l_SelectedLayer
        End Get
        Set(ByVal NewValue As Boolean)
            l_SelectedLayer = NewValue
            ' Writes the field directly, so the active flag clears without the ActiveLayer setter
            ' repainting.
            If l_SelectedLayer = False Then
                l_ActiveLayer = False
            End If
            If l_SelectedLayer = True Then
                If Me.PanelMain.BackColor <> l_SelectedColor Then
                    Me.PanelMain.BackColor = l_SelectedColor
                    Me.RectShapeFrame1.FillColor = l_SelectedColor
                    Me.LblLayerName.ForeColor = System.Drawing.SystemColors.HighlightText
                    Me.LblLayerName.Font = New System.Drawing.Font(Me.LblLayerName.Font, System.Drawing.FontStyle.Bold)
                End If
            Else
                If Me.PanelMain.BackColor <> System.Drawing.SystemColors.Control Then
                    Me.PanelMain.BackColor = System.Drawing.SystemColors.Control
                    Me.RectShapeFrame1.FillColor = Me.BackColor
                    Me.LblLayerName.ForeColor = System.Drawing.SystemColors.ControlText
                    Me.LblLayerName.Font = New System.Drawing.Font(Me.LblLayerName.Font, System.Drawing.FontStyle.Regular)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A press on the name or the panel always raises LayerActivated, even if the row is already
    ''' active.
    ''' </summary>
    Private Sub MyControls_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblLayerName.MouseDown, PanelMain.MouseDown
        RaiseEvent LayerActivated(Me)
    End Sub

    ''' <summary>
    ''' A press on the inline controls activates the row only when it is neither selected nor
    ''' active, so working them on an already selected row leaves the selection alone.
    ''' </summary>
    Private Sub SldOpacity_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ChkLayerVisibility.MouseDown, ChkLockLayerTransMask.MouseDown, SldOpacity.MouseDown, CmbBlendMode.MouseDown
        If Me.SelectedLayer = False And Me.ActiveLayer = False Then
            RaiseEvent LayerActivated(Me)
        End If
    End Sub

    Private Sub PicGroupedObj_Click(sender As Object, e As System.EventArgs) Handles PicGroupedObj.Click
        RaiseEvent GroupButtonClicked(Me)
    End Sub

    ''' <summary>
    ''' Each handler ignores its Single argument and sends the slider's Value rounded by CInt (half
    ''' to even, 50.5 becomes 50).
    ''' </summary>
    Private Sub SldOpacity_ScrollStarted(ByVal StartValue As Single) Handles SldOpacity.ScrollStarted
        RaiseEvent Opacity_ChangeStarted(CInt(Me.SldOpacity.Value))
    End Sub

    Private Sub SldOpacity_UserScrollsValues(ByVal l_NewSelectedValue As Single) Handles SldOpacity.UserScrollsValues
        RaiseEvent Opacity_Changing(CInt(Me.SldOpacity.Value))
    End Sub

    Private Sub SldOpacity_ScrollEnded(ByVal EndValue As Single) Handles SldOpacity.ScrollEnded
        RaiseEvent Opacity_ChangeEnded(CInt(Me.SldOpacity.Value))
    End Sub

    Private Sub SldOpacity_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles SldOpacity.UserSelectedNewValue
        RaiseEvent Opacity_SetNewValue(CInt(Me.SldOpacity.Value))
    End Sub

    ''' <summary>
    ''' Reached only from user clicks, because the setters detach it. It swaps the eye image and
    ''' then raises the inverted visibility value.
    ''' </summary>
    Private Sub ChkLayerVisibility_CheckedChanged(sender As Object, e As System.EventArgs)
        If Me.ChkLayerVisibility.Checked = False Then
            Me.ChkLayerVisibility.ImageKey = "VisibleOn"
        Else
            Me.ChkLayerVisibility.ImageKey = "VisibleOff"
        End If
        RaiseEvent LayerVisiblityChanged(Me.LayerIsVisible)
    End Sub

    ''' <summary>
    ''' Raises the lock mode read back from the checkbox state; no image swap is done here.
    ''' </summary>
    Private Sub ChkLockLayerTransMask_CheckedChanged(sender As Object, e As System.EventArgs)
        RaiseEvent LayerMaskLockModeChanged(Me.LayerMaskLockMode)
    End Sub

    ''' <summary>
    ''' Swaps the mask toggle image and then raises the enabled state, which is the inverse of
    ''' Checked.
    ''' </summary>
    Private Sub ChkDisableAlphaMask_CheckedChanged(sender As Object, e As System.EventArgs)
        If Me.ChkDisableAlphaMask.Checked = False Then
            Me.ChkDisableAlphaMask.ImageKey = "AlphaMaskEnabled"
        Else
            Me.ChkDisableAlphaMask.ImageKey = "AlphaMaskDisabled"
        End If
        RaiseEvent LayerAlphaMaskEnabledChanged(Me.AlphaMaskEnabled)
    End Sub

    ''' <summary>
    ''' Raises the mode of the newly selected item; changes made through the LayerBlendMode setter
    ''' do not reach this handler.
    ''' </summary>
    Private Sub CmbBlendMode_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        RaiseEvent LayerBlendModeChanged(Me.LayerBlendMode)
    End Sub

End Class
