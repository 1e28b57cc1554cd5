''' <summary>
''' Keeps a slider and an angle dial showing the same whole-number angle: whichever one the user
''' moves, its handler rounds the value, stores it in l_AngleValue and pushes it to the other. Only
''' selection events from either side are passed on as UserSelectedNewAngle; scrolling just mirrors
''' the value, and setting AngleValue from code updates both without raising anything.
''' </summary>
Public Class CtlPosMultiAnglePicker
    Dim l_AngleValue As Integer
    Dim l_DefValue As Integer

    Private Sub CtlCombSilder1_UserScrollsValues(ByVal l_NewSelectedValue As Single) Handles CtlCombSilder1.UserScrollsValues
        ' Math.Round rounds halves to even, so 12.5 gives 12 and 13.5 gives 14.
        l_AngleValue = Math.Round(l_NewSelectedValue)
        Me.CtlPosAngleSelect1.AngleValue = l_AngleValue
    End Sub

    Private Sub CtlCombSilder1_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles CtlCombSilder1.UserSelectedNewValue, CtlCombSilder1.ScrollEnded
        l_AngleValue = Math.Round(l_NewSelectedValue)
        Me.CtlPosAngleSelect1.AngleValue = l_AngleValue
        RaiseEvent UserSelectedNewAngle(l_AngleValue)
    End Sub

    Private Sub CtlPosAngleSelect1_UserScrollsAngle(ByVal CurAngleDegValue As Single) Handles CtlPosAngleSelect1.UserScrollsAngle
        l_AngleValue = Math.Round(CurAngleDegValue)
        Me.CtlCombSilder1.Value = l_AngleValue
    End Sub

    Private Sub CtlPosAngleSelect1_UserSelectedNewAngle(ByVal CurAngleDegValue As Single) Handles CtlPosAngleSelect1.UserSelectedNewAngle
        l_AngleValue = Math.Round(CurAngleDegValue)
        Me.CtlCombSilder1.Value = l_AngleValue
        ' Reports the slider's Value after it was set, rather than l_AngleValue directly.
        RaiseEvent UserSelectedNewAngle(Me.CtlCombSilder1.Value)
    End Sub

    Public Property AngleValue As Integer
        Get
            AngleValue = l_AngleValue
        End Get
        Set(value As Integer)
            l_AngleValue = value
            CtlPosAngleSelect1.AngleValue = l_AngleValue
            CtlCombSilder1.Value = l_AngleValue
        End Set
    End Property

    Public Property DefualtValueValue As Integer
        Get
            DefualtValueValue = l_DefValue
        End Get
        Set(value As Integer)
            l_DefValue = value
            CtlCombSilder1.DefaultValue = l_DefValue
        End Set
    End Property

    Public Property CaptionWidth As Integer
        Get
            CaptionWidth = CtlCombSilder1.CaptionWidth
        End Get
        Set(value As Integer)
            CtlCombSilder1.CaptionWidth = value
        End Set
    End Property

    Event UserSelectedNewAngle(ByVal NewAngleValue As Single)

End Class
