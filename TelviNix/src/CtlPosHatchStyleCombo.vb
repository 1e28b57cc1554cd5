' Turns a ComboBox into a picker for hatch patterns, with 54 items numbered 0 to 53. Item 0 is
' drawn as the text "No Grid", and item n is a 200 by 16 strip painted with a HatchBrush of style
' n - 1. Init must be called before the list shows anything. The ControlWasInit flag means later
' calls leave the items and the current selection untouched.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class CtlPosHatchStyleCombo
    Inherits System.Windows.Forms.ComboBox

    Private ImageHe As Integer = 16
    Private ImageWi As Integer = 200

    Dim ControlWasInit As Boolean = False

    Public Sub Init()
        If Not ControlWasInit Then
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            Me.DrawMode = DrawMode.OwnerDrawVariable

            Me.Items.Clear()
            ' Item values are plain integers; only the index matters when drawing, so item 3 shows
            ' hatch style 2.
            For c As Integer = 0 To 53
                Me.Items.Add(c)
            Next

            Me.SelectedIndex = 0
            ControlWasInit = True
        End If
    End Sub

    Private Sub CtlPosImageCombo_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem
        If e.Index = -1 Then Return

        ' Setting the height repaints the box, which draws the item again, so it is set only when it differs.
        If Me.ItemHeight <> ImageHe Then Me.ItemHeight = ImageHe

        e.DrawBackground()

        If e.Index > 0 Then
            ' A style value the HatchBrush rejects throws, and the exception is swallowed, so that
            ' item shows only its background.
            Try
                Using hb As New HatchBrush(e.Index - 1, SystemColors.ControlText, Color.Transparent)
                    e.Graphics.FillRectangle(hb, e.Bounds.Left, e.Bounds.Top, ImageWi, ImageHe)
                End Using
            Catch ex As Exception
                ' Do Nothing
            End Try

        Else
            e.Graphics.DrawString("No Grid", Me.Font, SystemBrushes.ControlText, New PointF(e.Bounds.Left, e.Bounds.Top))
        End If
    End Sub

    Private Sub CtlPosImageCombo_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Me.MeasureItem
        ' Each item is sized 200 by 16 under OwnerDrawVariable, matching the strip that DrawItem
        ' fills.
        e.ItemHeight = ImageHe
        e.ItemWidth = ImageWi
    End Sub

End Class
