''' <summary>
''' The "Effects" tab of the layers panel: a switch and an edit button for each vectorial effect of
''' the hooked imager's active layer. A switch turns its effect on or off through the imager; an edit
''' button raises EditEffectBtnClicked and leaves the editing to the host.
''' </summary>
Public Class CtlEffectsPanel

    Public Event EditEffectBtnClicked(ByVal l_EffectToEdit As VectorialEffectTypes)

    Private l_PPPImgCtl As CtlPPPImager
    ''' <summary>
    ''' The layer shown. Its VObjUpdateRelatedCtlObjEffectsPanel, raised whenever one of its effects
    ''' is switched, keeps the panel current.
    ''' </summary>
    Private WithEvents l_ShownVObj As Cls2010VectorialObject
    ''' <summary>
    ''' True while the switches are written from code, so their CheckedChanged does not go back to
    ''' the imager.
    ''' </summary>
    Private l_UpdatingControls As Boolean = False

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Each switch and edit button carries the effect it stands for.
        ChkShadow.Tag = VectorialEffectTypes.ShadowEffect : BtnEditShadow.Tag = VectorialEffectTypes.ShadowEffect
        ChkInnerShadow.Tag = VectorialEffectTypes.InnerShadowEffect : BtnEditInnerShadow.Tag = VectorialEffectTypes.InnerShadowEffect
        ChkGlow.Tag = VectorialEffectTypes.GlowEffect : BtnEditGlow.Tag = VectorialEffectTypes.GlowEffect
        ChkInnerGlow.Tag = VectorialEffectTypes.InnerGlowEffect : BtnEditInnerGlow.Tag = VectorialEffectTypes.InnerGlowEffect
        ChkOutline.Tag = VectorialEffectTypes.OutlineEffect : BtnEditOutline.Tag = VectorialEffectTypes.OutlineEffect
        ChkInline.Tag = VectorialEffectTypes.InlineEffect : BtnEditInline.Tag = VectorialEffectTypes.InlineEffect
        ChkBevel.Tag = VectorialEffectTypes.d3DBevel : BtnEditBevel.Tag = VectorialEffectTypes.d3DBevel
        ChkPerspective.Tag = VectorialEffectTypes.Prespective : BtnEditPerspective.Tag = VectorialEffectTypes.Prespective
        ChkDeep3D.Tag = VectorialEffectTypes.Depth3D : BtnEditDeep3D.Tag = VectorialEffectTypes.Depth3D
        ChkEmboss.Tag = VectorialEffectTypes.Emboss : BtnEditEmboss.Tag = VectorialEffectTypes.Emboss
        UpdatePanelControls()
    End Sub

    Public Sub HookToPPPImgCtl(ByRef pPPPImgCtl As CtlPPPImager)
        l_PPPImgCtl = pPPPImgCtl
        UpdatePanelControls()
    End Sub

    ''' <summary>
    ''' Shows the effects of the imager's active layer. With no imager or no image every switch is
    ''' off and the panel's controls are disabled.
    ''' </summary>
    Public Sub UpdatePanelControls()
        Dim l_VObj As Cls2010VectorialObject = Nothing
        If l_PPPImgCtl IsNot Nothing AndAlso l_PPPImgCtl.ImageIsLoadedInTheOntrol Then l_VObj = l_PPPImgCtl.ActiveVObjRef
        l_ShownVObj = l_VObj

        For Each l_Ctl As Control In Me.Controls
            l_Ctl.Enabled = (l_VObj IsNot Nothing)
        Next
        If l_VObj Is Nothing Then
            Shadow_Enabled = False
            ChkInnerShadow_Enabled = False
            Glow_Enabled = False
            InnerGlow_Enabled = False
            ChkOutline_Enabled = False
            Inline_Enabled = False
            Bevel_Enabled = False
            Perspective_Enabled = False
            Deep3D_Enabled = False
            Emboos_Enabled = False
        Else
            With l_VObj.VObjEffects
                Shadow_Enabled = .Shadow_Enabled
                ChkInnerShadow_Enabled = .InnerShadow_Enabled
                Glow_Enabled = .Glow_Enabled
                InnerGlow_Enabled = .InnerGlow_Enabled
                ChkOutline_Enabled = .Outline_Enabled
                Inline_Enabled = .Inline_Enabled
                Bevel_Enabled = .d3D_Enabled
                Perspective_Enabled = .Prespective_Enabled
                Deep3D_Enabled = .Deep3D_Enabled
                Emboos_Enabled = .Emboss_Enabled
            End With
        End If
    End Sub

    Private Sub l_ShownVObj_VObjUpdateRelatedCtlObjEffectsPanel() Handles l_ShownVObj.VObjUpdateRelatedCtlObjEffectsPanel
        UpdatePanelControls()
    End Sub

    Private Sub ChkEffect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        ChkShadow.CheckedChanged, ChkInnerShadow.CheckedChanged, ChkGlow.CheckedChanged, ChkInnerGlow.CheckedChanged, ChkOutline.CheckedChanged, _
        ChkInline.CheckedChanged, ChkBevel.CheckedChanged, ChkPerspective.CheckedChanged, ChkDeep3D.CheckedChanged, ChkEmboss.CheckedChanged
        If l_UpdatingControls OrElse l_ShownVObj Is Nothing Then Exit Sub
        Dim l_Chk As CheckBox = CType(sender, CheckBox)
        ' The imager switches the effect on every selected object (or the active one) with a history
        ' entry. The panel is then read back, since the active layer may not be among the selected.
        l_PPPImgCtl.EnableVectorialEffect(CType(l_Chk.Tag, VectorialEffectTypes), l_Chk.Checked)
        UpdatePanelControls()
    End Sub

    Private Sub BtnEditEffect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        BtnEditShadow.Click, BtnEditInnerShadow.Click, BtnEditGlow.Click, BtnEditInnerGlow.Click, BtnEditOutline.Click, _
        BtnEditInline.Click, BtnEditBevel.Click, BtnEditPerspective.Click, BtnEditDeep3D.Click, BtnEditEmboss.Click
        RaiseEvent EditEffectBtnClicked(CType(CType(sender, Button).Tag, VectorialEffectTypes))
    End Sub

    ''' <summary>
    ''' Writes a switch without switching the effect in the imager.
    ''' </summary>
    Private Sub SetSwitch(ByVal l_Chk As CheckBox, ByVal value As Boolean)
        l_UpdatingControls = True
        l_Chk.Checked = value
        l_UpdatingControls = False
    End Sub

    Public Property Shadow_Enabled() As Boolean
        Get
            Return ChkShadow.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkShadow, value)
        End Set
    End Property

    Public Property ChkInnerShadow_Enabled() As Boolean
        Get
            Return ChkInnerShadow.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkInnerShadow, value)
        End Set
    End Property

    Public Property Glow_Enabled() As Boolean
        Get
            Return ChkGlow.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkGlow, value)
        End Set
    End Property

    Public Property InnerGlow_Enabled() As Boolean
        Get
            Return ChkInnerGlow.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkInnerGlow, value)
        End Set
    End Property

    Public Property ChkOutline_Enabled() As Boolean
        Get
            Return ChkOutline.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkOutline, value)
        End Set
    End Property

    Public Property Inline_Enabled() As Boolean
        Get
            Return ChkInline.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkInline, value)
        End Set
    End Property

    Public Property Bevel_Enabled() As Boolean
        Get
            Return ChkBevel.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkBevel, value)
        End Set
    End Property

    Public Property Perspective_Enabled() As Boolean
        Get
            Return ChkPerspective.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkPerspective, value)
        End Set
    End Property

    Public Property Deep3D_Enabled() As Boolean
        Get
            Return ChkDeep3D.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkDeep3D, value)
        End Set
    End Property

    Public Property Emboos_Enabled() As Boolean
        Get
            Return ChkEmboss.Checked
        End Get
        Set(ByVal value As Boolean)
            SetSwitch(ChkEmboss, value)
        End Set
    End Property

End Class
