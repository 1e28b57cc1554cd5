Imports System.Windows.Forms
Imports System.ComponentModel
Imports TelviNix.VObjects_2010
''' <summary>
''' Pairs a blend mode with its display name. ToString returns the name, so list and combo controls
''' show it, while Value gives back the mode.
''' </summary>
Public Class ClsBlendModeItem
    Private l_BMode As VObj_BlendMode
    Private l_BModeName As String

    ''' <summary>
    ''' The names set here are the text users see. Changing one changes only the display, not the
    ''' stored mode.
    ''' </summary>
    Public Sub New(ByVal BlendMode As VObj_BlendMode)
        ' The argument is stored first so each listed case only has to set the name; only Case
        ' Else overwrites the stored mode.
        l_BMode = BlendMode
        ' Most names are the enum member without its VObj_Blend_ prefix, with a space between
        ' words, e.g. VObj_Blend_HardLight gives "Hard Light"; Combo1 and Combo2 gain parentheses.
        Select Case l_BMode
            Case VObj_BlendMode.VObj_Blend_Normal : l_BModeName = "Normal"
            Case VObj_BlendMode.VObj_Blend_Darker : l_BModeName = "Darker"
            Case VObj_BlendMode.VObj_Blend_Lighter : l_BModeName = "Lighter"
            Case VObj_BlendMode.VObj_Blend_Multiply : l_BModeName = "Multiply"
            Case VObj_BlendMode.VObj_Blend_Add : l_BModeName = "Add"
            Case VObj_BlendMode.VObj_Blend_Subtract : l_BModeName = "Subtract"
            Case VObj_BlendMode.VObj_Blend_Highlight : l_BModeName = "Highlight"
            Case VObj_BlendMode.VObj_Blend_Shadow : l_BModeName = "Shadow"
            Case VObj_BlendMode.VObj_Blend_Midtone : l_BModeName = "Midtone"
            Case VObj_BlendMode.VObj_Blend_Compare : l_BModeName = "Compare"
            Case VObj_BlendMode.VObj_Blend_DeCompare : l_BModeName = "DeCompare"
            Case VObj_BlendMode.VObj_Blend_And : l_BModeName = "And"
            Case VObj_BlendMode.VObj_Blend_Or : l_BModeName = "Or"
            Case VObj_BlendMode.VObj_Blend_Xor : l_BModeName = "Xor"
            Case VObj_BlendMode.VObj_Blend_NegativeLighter : l_BModeName = "Negative Lighter"
            Case VObj_BlendMode.VObj_Blend_NegativeDarker : l_BModeName = "Negative Darker"
            Case VObj_BlendMode.VObj_Blend_SoftAdd : l_BModeName = "Soft Add"
            Case VObj_BlendMode.VObj_Blend_Negative : l_BModeName = "Negative"
            Case VObj_BlendMode.VObj_Blend_Glow : l_BModeName = "Glow"
            Case VObj_BlendMode.VObj_Blend_Exceptional : l_BModeName = "Exceptional"
            Case VObj_BlendMode.VObj_Blend_Combo1 : l_BModeName = "Combo (1)"
            Case VObj_BlendMode.VObj_Blend_Combo2 : l_BModeName = "Combo (2)"
            Case VObj_BlendMode.VObj_Blend_Divide : l_BModeName = "Divide"
            Case VObj_BlendMode.VObj_Blend_Screen : l_BModeName = "Screen"
            Case VObj_BlendMode.VObj_Blend_Overlay : l_BModeName = "Overlay"
            Case VObj_BlendMode.VObj_Blend_Dodge : l_BModeName = "Dodge"
            Case VObj_BlendMode.VObj_Blend_Burn : l_BModeName = "Burn"
            Case VObj_BlendMode.VObj_Blend_HardLight : l_BModeName = "Hard Light"
            Case VObj_BlendMode.VObj_Blend_SoftLight : l_BModeName = "Soft Light"
            ' The three background-replace modes drop the BG prefix and the Mode suffix, so
            ' VObj_Blend_BGReplaceGreenScreenMode shows as "Green Screen".
            Case VObj_BlendMode.VObj_Blend_BGReplaceBrighter : l_BModeName = "Replace Brighter"
            Case VObj_BlendMode.VObj_Blend_BGReplaceDarker : l_BModeName = "Replace Darker"
            Case VObj_BlendMode.VObj_Blend_BGReplaceGreenScreenMode : l_BModeName = "Green Screen"
            ' Any mode not listed is stored as Normal, so Value can differ from the argument
            ' passed in.
            Case Else
                l_BMode = VObj_BlendMode.VObj_Blend_Normal
                l_BModeName = "Normal"
        End Select

    End Sub
    ''' <summary>
    ''' Read-only, and the mode is set only in the constructor, so an item never changes its mode;
    ''' showing another mode takes a new item.
    ''' </summary>
    Public ReadOnly Property Value() As VObj_BlendMode
        Get
            Return l_BMode
        End Get
    End Property
    ''' <summary>
    ''' Every constructor branch sets the name, so this never returns Nothing, e.g. an item built
    ''' with VObj_Blend_SoftAdd shows "Soft Add".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return l_BModeName
    End Function


End Class
