''' <summary>
''' List item for one VectorialEffectTypes value. The constructor maps known effects to display
''' labels, ToString returns that label so a list control shows it, and Value hands back the enum
''' boxed as Object.
''' </summary>
Public Class ClsVObjEffectsRenderSeqData
    Private l_ItemText As String
    Private l_ItemValue As VectorialEffectTypes
    Public Sub New(ByRef l_VObjEffect As VectorialEffectTypes)
        Select Case l_VObjEffect
            Case VectorialEffectTypes.ShadowEffect
                l_ItemText = "Shadow"
            Case VectorialEffectTypes.InnerShadowEffect
                l_ItemText = "Inner Shadow"
            Case VectorialEffectTypes.GlowEffect
                l_ItemText = "Glow"
            Case VectorialEffectTypes.InnerGlowEffect
                l_ItemText = "Inner Glow"
            Case VectorialEffectTypes.OutlineEffect
                l_ItemText = "Outline"
            Case VectorialEffectTypes.InlineEffect
                l_ItemText = "Inline"
            Case VectorialEffectTypes.d3DBevel
                l_ItemText = "Bevel"
            Case VectorialEffectTypes.Prespective
                l_ItemText = "Prespective"
            Case VectorialEffectTypes.Depth3D
                l_ItemText = "3D"
            Case VectorialEffectTypes.Emboss
                l_ItemText = "Emboss"
            Case VectorialEffectTypes.Curves
                l_ItemText = "Curves"
            Case VectorialEffectTypes.PaintEffect
                l_ItemText = "Paint"
            Case Else
                ' Effects without a label show the enum member name, or the number for a value
                ' outside the enum.
                l_ItemText = l_VObjEffect.ToString()
        End Select
        l_ItemValue = l_VObjEffect
    End Sub
    Public Overrides Function ToString() As String
        Return Me.l_ItemText
    End Function
    ''' <summary>
    ''' The result is boxed, so callers must cast it back to VectorialEffectTypes.
    ''' </summary>
    Public ReadOnly Property Value() As Object
        Get
            Return Me.l_ItemValue
        End Get
    End Property
End Class
