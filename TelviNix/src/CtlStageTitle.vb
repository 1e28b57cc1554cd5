' Draws a row of numbered stage markers joined by dotted lines, with the active stage drawn larger
' and in the highlight color. Each Paint, and each change to Stages, DrawWidth or ActiveStage,
' repaints the whole control through DrawControl. DrawControl draws straight onto the window
' handle rather than into the paint event's Graphics. Stage numbers start at 1, and an ActiveStage
' outside 1..Stages draws every marker at normal size and color.
Imports System.Drawing.Drawing2D

Public Class CtlStageTitle

#Region "       Private Vars."
    Private l_NormalColor As Color = SystemColors.ActiveCaptionText
    Private l_ActiveStateColor As Color = SystemColors.Highlight
    ''' <summary>
    ''' Number of markers. With the default ActiveStage of 3, the middle one of the five is active.
    ''' </summary>
    Private l_Stages As Integer = 5

    ''' <summary>
    ''' Pen width in pixels. It is also taken off the marker height twice and used as the gap at
    ''' both ends of each connecting line.
    ''' </summary>
    Private l_DrawWidth As Integer = 4
    Private l_ActiveStage As Integer = 3

#End Region

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "       Getter\Setter"


    Private Sub CtlStageTitle_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        DrawControl()

    End Sub

    Public Property Stages As Integer
        Get
            Return l_Stages
        End Get
        Set(ByVal value As Integer)
            l_Stages = value
            DrawControl()
        End Set
    End Property


    Public Property DrawWidth As Integer
        Get
            Return l_DrawWidth
        End Get
        Set(ByVal value As Integer)
            l_DrawWidth = value
            DrawControl()
        End Set
    End Property


    Public Property ActiveStage As Integer
        Get
            Return l_ActiveStage
        End Get
        Set(ByVal value As Integer)
            l_ActiveStage = value
            DrawControl()
        End Set
    End Property


#End Region

    Private Sub DrawControl()
        Dim l_Diameter As Integer
        Dim l_Font As Font
        Dim l_DiamSmall As Integer
        Dim l_HeightSmall As Integer
        Dim l_TextSize As Single

        Dim i As Integer
        Dim l_StringSize As SizeF
        Dim ObjGraph As Graphics
        Dim l_moveI As Integer
        Dim l_PtOnControl As Long
        Dim l_XControl As Long
        Dim myPen As Pen

        Dim lSTages As Integer

        Dim l_SolShpes As Integer
        '
        lSTages = l_Stages

        ' Count of connecting lines, one fewer than the markers.
        l_SolShpes = l_Stages - 1

        ' With Width 396 and Stages 5, the slot is CInt(79.2) = 79 and the circle width below is
        ' CLng(396 / 9) = 44. A Stages of 0 leaves the slot at 0, as no circle is drawn.
        If lSTages <> 0 Then l_Diameter = CInt(Me.Width / (lSTages))

        ' The width is split into markers plus gaps, all of equal size, so this is the width of
        ' one marker slot and of one gap: Width / (2 * Stages - 1).
        l_PtOnControl = CLng(Me.Width / (lSTages + l_SolShpes))


        ObjGraph = Graphics.FromHwnd(Me.Handle)

        ObjGraph.SmoothingMode = SmoothingMode.AntiAlias

        l_XControl = CInt(l_PtOnControl)
        l_moveI = CInt(l_PtOnControl)

        l_TextSize = 10

        Dim ObjCircle As SolidBrush = New SolidBrush(Color.White)


        myPen = New Pen(l_NormalColor, l_DrawWidth)
        myPen.Alignment = PenAlignment.Outset


        myPen.DashCap = DashCap.Round

        l_DiamSmall = l_moveI
        l_HeightSmall = CInt(Me.Height / 2)

        'ClearThisControl + Me.BackColor
        Using l_BackBrush As New SolidBrush(Me.BackColor)
            ' Clears to BackColor first, because the drawing goes straight over whatever the
            ' window last showed.
            ObjGraph.FillRectangle(l_BackBrush, 0, 0, Me.Width, Me.Height)
        End Using

        For i = 1 To lSTages
            ' The active marker gets the full slot width and the control height less two pen
            ' widths, with text a third of the height. Every other marker gets 0.8 of each.
            If i = l_ActiveStage Then
                l_DiamSmall = l_moveI
                l_HeightSmall = CInt(Me.Height - (2 * l_DrawWidth))
                l_TextSize = CSng(Me.Height / 3)
            Else
                l_DiamSmall = CInt(0.8 * l_moveI)
                l_HeightSmall = CInt(0.8 * (Me.Height - (2 * l_DrawWidth)))
                l_TextSize = CSng(0.8 * (Me.Height / 3))
            End If

            ' Marker centre is (i - 1) steps of l_Diameter plus one full slot. For example, with
            ' Width 396 and Stages 5 the step is 79 and the slot is 44, so marker 1 centres at x
            ' 44 and marker 2 at x 123.
            l_XControl = CLng(((i - 1) * l_Diameter) + (l_moveI / 2) + (l_moveI / 2))

            myPen.DashStyle = DashStyle.Dot

            ' The dotted line runs at mid-height from a pen width past this marker's right edge to
            ' a pen width short of one slot further on. The last marker gets no line.
            If i <= l_SolShpes Then
                myPen.Color = l_NormalColor
                ObjGraph.DrawLine(myPen, CInt(l_XControl - l_DiamSmall / 2 + l_DiamSmall + l_DrawWidth), CInt(Me.Height / 2), CInt(l_XControl - l_DiamSmall / 2 + l_DiamSmall + l_PtOnControl - l_DrawWidth), CInt(Me.Height / 2))
            End If

            myPen.DashStyle = DashStyle.Solid

            If i = l_ActiveStage Then
                myPen.Color = l_ActiveStateColor
            Else
                myPen.Color = l_NormalColor
            End If

            ObjGraph.DrawEllipse(myPen, CInt(l_XControl - l_DiamSmall / 2), CInt(Me.Height / 2 - l_HeightSmall / 2), l_DiamSmall, l_HeightSmall)


            ' The number is painted in the same color as the outline, active or normal.
            ObjCircle.Color = myPen.Color

            l_Font = New Font(Me.Font.FontFamily, l_TextSize, FontStyle.Bold)

            l_StringSize = ObjGraph.MeasureString(CStr(i), l_Font)

            ' Text is centred on the marker by its measured size, then moved one pixel right and
            ' one pixel down.
            ObjGraph.DrawString(CStr(i), l_Font, ObjCircle, CInt(l_XControl - l_StringSize.Width / 2) + 1, CInt(Me.Height / 2 - l_StringSize.Height / 2) + 1)
            ' A new font is built for each marker because the text size differs between active and
            ' other markers, and each is disposed right after use.
            l_Font.Dispose()
        Next

        ObjCircle.Dispose()
        myPen.Dispose()
        ObjGraph.Dispose()

    End Sub

End Class
