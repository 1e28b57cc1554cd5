' Extends the effects class with helpers for its effect flags and its render order.
' HighComplexityVObjEffects reads the enable flags, colours and style holders of the effects to
' decide whether rendering is heavy, and reports how many effects are on. ShadowAngle and
' ShadowLevel present the stored shadow X/Y offset as an angle and a length, and each setter
' rebuilds both offsets. The render order is held in the 1-based Collection RenderSequnceClc,
' which MoveEffectUp and MoveEffectDown reorder by swapping neighbours and
' GetEffectsRenderSqeunceString joins into a comma-separated list.
Option Strict Off
Option Explicit On
Partial Public Class Cls2010VObjEffects
    Implements IDisposable

    ''' <summary>
    ''' Effects apply High CPU load flag
    ''' if returns True then picEffectPreview must refresh on timer1
    ''' </summary>
    ''' <param name="GetActiveEffectsCount">send 0 [ by VBT 2005 default ValueByRef ], after call will per effects count</param>
    ''' <remarks>if "GetActiveEffectsCount" send is So big then effects must not active byRef, if value got 0 then no effect list here</remarks>
    Public Function HighComplexityVObjEffects(Optional ByRef GetActiveEffectsCount As Long = 0) As Boolean

        ' Counts each enabled flag among the eleven effects checked below, whatever its colour or
        ' style.
        Dim OpenEffects_Counter As Long
        HighComplexityVObjEffects = False

        OpenEffects_Counter = 0

        If Shadow_Enabled = True Then
            OpenEffects_Counter = OpenEffects_Counter + 1
            ' For the six coloured effects, the style holder's HighComplexityStyle can mark the
            ' result as heavy only when the colour's ARGB value is non-zero. The effect is counted
            ' either way.
            If Shadow_Color.ToArgb <> 0 Then

                If Shadow_StyleHolder.HighComplexityStyle = True Then
                    HighComplexityVObjEffects = True
                End If

            End If
        End If


        If InnerShadow_Enabled = True Then
            OpenEffects_Counter = OpenEffects_Counter + 1
            If InnerShadow_Color.ToArgb <> 0 Then

                If InnerShadow_StyleHolder.HighComplexityStyle = True Then
                    HighComplexityVObjEffects = True
                End If

            End If
        End If


        If Glow_Enabled = True Then


            If Glow_Color.ToArgb <> 0 Then

                If Glow_StyleHolder.HighComplexityStyle = True Then
                    HighComplexityVObjEffects = True
                End If

            End If

            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        If InnerGlow_Enabled = True Then


            If InnerGlow_Color.ToArgb <> 0 Then

                If InnerGlow_StyleHolder.HighComplexityStyle = True Then
                    HighComplexityVObjEffects = True
                End If

            End If

            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        If Outline_Enabled = True Then

            If Outline_Color.ToArgb <> 0 Then

                If Outline_StyleHolder.HighComplexityStyle = True Then
                    HighComplexityVObjEffects = True
                End If

            End If

            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        If Inline_Enabled = True Then

            If Inline_Color.ToArgb <> 0 Then

                If Inline_StyleHolder.HighComplexityStyle = True Then
                    HighComplexityVObjEffects = True
                End If

            End If

            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        ' d3D and Prespective only add to the count. Deep3D, Emboss and Paint below make the
        ' result True just by being enabled.
        If d3D_Enabled = True Then
            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        If Prespective_Enabled = True Then
            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        If Deep3D_Enabled = True Then
            HighComplexityVObjEffects = True
            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        If Emboss_Enabled = True Then
            HighComplexityVObjEffects = True
            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        If Paint_Enabled = True Then
            HighComplexityVObjEffects = True
            OpenEffects_Counter = OpenEffects_Counter + 1
        End If

        ' Any two enabled effects make the result True whatever their styles. Example: Shadow
        ' alone with a low-complexity style gives count 1 and False, and adding d3D gives count 2
        ' and True.
        If OpenEffects_Counter > 1 Then
            HighComplexityVObjEffects = True
        End If

        ' Written on every call, including when the result is False; 0 means no effect is enabled.
        GetActiveEffectsCount = OpenEffects_Counter

    End Function

    Public Property ShadowAngle() As Single
        Get

            ShadowAngle = FindAngleDeg(Shadow_OffsetX, Shadow_OffsetY)

        End Get
        Set(ByVal value As Single)

            Dim UpdPos As System.Drawing.PointF
            ' Keeps the current ShadowLevel and applies the new angle around origin (0,0), so the
            ' point returned is the offset itself.
            UpdPos = ConvertPolarToCartesian(ShadowLevel, value, 0, 0)
            Shadow_OffsetX = UpdPos.X
            Shadow_OffsetY = UpdPos.Y
        End Set
    End Property

    Public Property ShadowLevel() As Single
        Get

            ' Length of the offset vector: offsets 3 and 4 give 5.
            ShadowLevel = Math.Sqrt((Shadow_OffsetX) ^ 2 + (Shadow_OffsetY) ^ 2)

        End Get
        Set(ByVal value As Single)

            Dim UpdPos As System.Drawing.PointF
            ' ShadowAngle is read from the offsets before they are overwritten, so only the length
            ' changes.
            UpdPos = ConvertPolarToCartesian(value, ShadowAngle, 0, 0)
            Shadow_OffsetX = UpdPos.X
            Shadow_OffsetY = UpdPos.Y
        End Set
    End Property

    Public ReadOnly Property RenderSequnceRef() As Collection
        Get

            ' Returns the live collection, so changes made through it alter the render order
            ' directly.
            RenderSequnceRef = RenderSequnceClc

        End Get
    End Property


    Public Delegate Sub UpdateRelatedCtlObjEffectsPanelEventHandler()


    Public Delegate Sub UpdateRelatedCtlEditCurvesSetEventHandler()

    Public Function MoveEffectUp(ByVal EffectIDX As Integer) As Boolean

        Dim NewItem As ClsVObjEffectsRenderSeqData, TmpEnum As VectorialEffectTypes

        MoveEffectUp = False

        ' Moving up needs at least two items and an index from 2 to Count. Otherwise False is
        ' returned and nothing moves.
        If RenderSequnceClc.Count <= 1 Then Exit Function
        If EffectIDX <= 1 Or EffectIDX > RenderSequnceClc.Count Then Exit Function

        TmpEnum = CType(CType(RenderSequnceClc.Item(EffectIDX), ClsVObjEffectsRenderSeqData).Value, VectorialEffectTypes)

        NewItem = New ClsVObjEffectsRenderSeqData(TmpEnum)

        RenderSequnceClc.Remove(EffectIDX)
        ' The removed item is replaced by a new item holding only its effect type, inserted before
        ' EffectIDX-1. Example: A,B,C with index 3 becomes A,B, then A,C,B.
        RenderSequnceClc.Add(NewItem, , EffectIDX - 1)
        NewItem = Nothing

        MoveEffectUp = True

    End Function

    Public Function MoveEffectDown(ByVal EffectIDX As Integer) As Boolean

        Dim NewItem As ClsVObjEffectsRenderSeqData, TmpEnum As VectorialEffectTypes

        MoveEffectDown = False

        If RenderSequnceClc.Count <= 1 Then Exit Function
        ' Valid indices run from 1 to Count-1, because the last item cannot move further down.
        If EffectIDX < 1 Or EffectIDX >= RenderSequnceClc.Count Then Exit Function

        TmpEnum = CType(CType(RenderSequnceClc.Item(EffectIDX), ClsVObjEffectsRenderSeqData).Value, VectorialEffectTypes)

        NewItem = New ClsVObjEffectsRenderSeqData(TmpEnum)

        RenderSequnceClc.Remove(EffectIDX)
        ' After the removal the former next item sits at EffectIDX, so inserting after it swaps
        ' the pair. Example: A,B,C with index 1 becomes B,C, then B,A,C.
        RenderSequnceClc.Add(NewItem, , , EffectIDX)
        NewItem = Nothing

        MoveEffectDown = True

    End Function

    Public Function GetEffectsRenderSqeunceString() As String

        Dim LoopC As Integer, RefItm As ClsVObjEffectsRenderSeqData
        Dim TmpStr As String
        TmpStr = ""
        For LoopC = 1 To RenderSequnceClc.Count
            RefItm = CType(RenderSequnceClc.Item(LoopC), ClsVObjEffectsRenderSeqData)
            TmpStr = TmpStr & RefItm.Value & ","
        Next

        ' Drops the trailing comma. An empty sequence gives an empty string, and values 2 and 5
        ' give "2,5".
        If Len(TmpStr) > 0 Then TmpStr = Mid(TmpStr, 1, Len(TmpStr) - 1)

        GetEffectsRenderSqeunceString = TmpStr

    End Function
End Class
