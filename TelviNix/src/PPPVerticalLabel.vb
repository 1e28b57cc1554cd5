' Paints a label whose text runs vertically: setting Text stores the string and repaints at once,
' and the Paint handler fills the back colour, then draws the stored string from a 2-pixel inset.
Imports System.Drawing.Drawing2D

Public Class PPPVerticalLabel
    Inherits Control
    Private l_Text As String
    Public Sub New()
        MyBase.New()
    End Sub
    Private Sub myPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim pt As New PointF(2, 2)
        Dim sf As New StringFormat
        Dim fgbrush As New SolidBrush(Me.ForeColor)
        sf.FormatFlags = StringFormatFlags.DirectionVertical
        Using bgbrush As New SolidBrush(Me.BackColor)
            e.Graphics.FillRectangle(bgbrush, 0, 0, Me.Width, Me.Height)
        End Using
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.DrawString(l_Text, Me.Font, fgbrush, pt, sf)
        fgbrush.Dispose()
        sf.Dispose()
    End Sub
    ''' <summary>
    ''' Shadows, not Overrides: through a Control reference, the base Text is read and set instead,
    ''' and that value is not drawn.
    ''' </summary>
    Public Shadows Property Text() As String
        Get
            Return l_Text
        End Get
        Set(ByVal value As String)
            l_Text = value
            Me.Refresh()
        End Set
    End Property
End Class
