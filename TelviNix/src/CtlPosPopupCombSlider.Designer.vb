<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPosPopupCombSlider
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer


    Friend WithEvents BtnPopUp As System.Windows.Forms.Button
    Friend WithEvents LblInfo As System.Windows.Forms.Label
    Friend WithEvents ClsPosNumTBox1 As TelviNix.ClsPosNumTBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblInfo = New System.Windows.Forms.Label
        Me.BtnPopUp = New System.Windows.Forms.Button
        Me.ClsPosNumTBox1 = New TelviNix.ClsPosNumTBox
        Me.SuspendLayout()
        '
        'LblInfo
        '
        Me.LblInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblInfo.Location = New System.Drawing.Point(0, 0)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(120, 22)
        Me.LblInfo.TabIndex = 1
        Me.LblInfo.Text = "LblInfo"
        Me.LblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnPopUp
        '
        Me.BtnPopUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnPopUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPopUp.Image = My.Resources.Resources.ArrowDown1
        Me.BtnPopUp.Location = New System.Drawing.Point(120, 0)
        Me.BtnPopUp.Name = "BtnPopUp"
        Me.BtnPopUp.Size = New System.Drawing.Size(23, 22)
        Me.BtnPopUp.TabIndex = 0
        Me.BtnPopUp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnPopUp.UseVisualStyleBackColor = True
        '
        'ClsPosNumTBox1
        '
        Me.ClsPosNumTBox1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ClsPosNumTBox1.AutoSelectText = True
        Me.ClsPosNumTBox1.BackColor = System.Drawing.SystemColors.Control
        Me.ClsPosNumTBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ClsPosNumTBox1.ForeColor = System.Drawing.SystemColors.MenuText
        Me.ClsPosNumTBox1.Location = New System.Drawing.Point(79, 4)
        Me.ClsPosNumTBox1.MaxValue = 255
        Me.ClsPosNumTBox1.MinValue = 0
        Me.ClsPosNumTBox1.Name = "ClsPosNumTBox1"
        Me.ClsPosNumTBox1.Size = New System.Drawing.Size(36, 13)
        Me.ClsPosNumTBox1.TabIndex = 2
        Me.ClsPosNumTBox1.Text = "0"
        '
        'CtlPosPopupCombSlider
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ClsPosNumTBox1)
        Me.Controls.Add(Me.LblInfo)
        Me.Controls.Add(Me.BtnPopUp)
        Me.Name = "CtlPosPopupCombSlider"
        Me.Size = New System.Drawing.Size(143, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
