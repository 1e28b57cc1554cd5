<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlEffectsPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ChkShadow = New System.Windows.Forms.CheckBox()
        Me.BtnEditShadow = New System.Windows.Forms.Button()
        Me.ChkInnerShadow = New System.Windows.Forms.CheckBox()
        Me.BtnEditInnerShadow = New System.Windows.Forms.Button()
        Me.ChkGlow = New System.Windows.Forms.CheckBox()
        Me.BtnEditGlow = New System.Windows.Forms.Button()
        Me.ChkInnerGlow = New System.Windows.Forms.CheckBox()
        Me.BtnEditInnerGlow = New System.Windows.Forms.Button()
        Me.ChkOutline = New System.Windows.Forms.CheckBox()
        Me.BtnEditOutline = New System.Windows.Forms.Button()
        Me.ChkInline = New System.Windows.Forms.CheckBox()
        Me.BtnEditInline = New System.Windows.Forms.Button()
        Me.ChkBevel = New System.Windows.Forms.CheckBox()
        Me.BtnEditBevel = New System.Windows.Forms.Button()
        Me.ChkPerspective = New System.Windows.Forms.CheckBox()
        Me.BtnEditPerspective = New System.Windows.Forms.Button()
        Me.ChkDeep3D = New System.Windows.Forms.CheckBox()
        Me.BtnEditDeep3D = New System.Windows.Forms.Button()
        Me.ChkEmboss = New System.Windows.Forms.CheckBox()
        Me.BtnEditEmboss = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ChkShadow
        '
        Me.ChkShadow.Location = New System.Drawing.Point(8, 7)
        Me.ChkShadow.Name = "ChkShadow"
        Me.ChkShadow.Size = New System.Drawing.Size(170, 20)
        Me.ChkShadow.TabIndex = 0
        Me.ChkShadow.Text = "Drop Shadow"
        Me.ChkShadow.UseVisualStyleBackColor = True
        '
        'BtnEditShadow
        '
        Me.BtnEditShadow.Location = New System.Drawing.Point(190, 6)
        Me.BtnEditShadow.Name = "BtnEditShadow"
        Me.BtnEditShadow.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditShadow.TabIndex = 1
        Me.BtnEditShadow.Text = "Edit..."
        Me.BtnEditShadow.UseVisualStyleBackColor = True
        '
        'ChkInnerShadow
        '
        Me.ChkInnerShadow.Location = New System.Drawing.Point(8, 31)
        Me.ChkInnerShadow.Name = "ChkInnerShadow"
        Me.ChkInnerShadow.Size = New System.Drawing.Size(170, 20)
        Me.ChkInnerShadow.TabIndex = 2
        Me.ChkInnerShadow.Text = "Inner Shadow"
        Me.ChkInnerShadow.UseVisualStyleBackColor = True
        '
        'BtnEditInnerShadow
        '
        Me.BtnEditInnerShadow.Location = New System.Drawing.Point(190, 30)
        Me.BtnEditInnerShadow.Name = "BtnEditInnerShadow"
        Me.BtnEditInnerShadow.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditInnerShadow.TabIndex = 3
        Me.BtnEditInnerShadow.Text = "Edit..."
        Me.BtnEditInnerShadow.UseVisualStyleBackColor = True
        '
        'ChkGlow
        '
        Me.ChkGlow.Location = New System.Drawing.Point(8, 55)
        Me.ChkGlow.Name = "ChkGlow"
        Me.ChkGlow.Size = New System.Drawing.Size(170, 20)
        Me.ChkGlow.TabIndex = 4
        Me.ChkGlow.Text = "Outer Glow"
        Me.ChkGlow.UseVisualStyleBackColor = True
        '
        'BtnEditGlow
        '
        Me.BtnEditGlow.Location = New System.Drawing.Point(190, 54)
        Me.BtnEditGlow.Name = "BtnEditGlow"
        Me.BtnEditGlow.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditGlow.TabIndex = 5
        Me.BtnEditGlow.Text = "Edit..."
        Me.BtnEditGlow.UseVisualStyleBackColor = True
        '
        'ChkInnerGlow
        '
        Me.ChkInnerGlow.Location = New System.Drawing.Point(8, 79)
        Me.ChkInnerGlow.Name = "ChkInnerGlow"
        Me.ChkInnerGlow.Size = New System.Drawing.Size(170, 20)
        Me.ChkInnerGlow.TabIndex = 6
        Me.ChkInnerGlow.Text = "Inner Glow"
        Me.ChkInnerGlow.UseVisualStyleBackColor = True
        '
        'BtnEditInnerGlow
        '
        Me.BtnEditInnerGlow.Location = New System.Drawing.Point(190, 78)
        Me.BtnEditInnerGlow.Name = "BtnEditInnerGlow"
        Me.BtnEditInnerGlow.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditInnerGlow.TabIndex = 7
        Me.BtnEditInnerGlow.Text = "Edit..."
        Me.BtnEditInnerGlow.UseVisualStyleBackColor = True
        '
        'ChkOutline
        '
        Me.ChkOutline.Location = New System.Drawing.Point(8, 103)
        Me.ChkOutline.Name = "ChkOutline"
        Me.ChkOutline.Size = New System.Drawing.Size(170, 20)
        Me.ChkOutline.TabIndex = 8
        Me.ChkOutline.Text = "Outline"
        Me.ChkOutline.UseVisualStyleBackColor = True
        '
        'BtnEditOutline
        '
        Me.BtnEditOutline.Location = New System.Drawing.Point(190, 102)
        Me.BtnEditOutline.Name = "BtnEditOutline"
        Me.BtnEditOutline.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditOutline.TabIndex = 9
        Me.BtnEditOutline.Text = "Edit..."
        Me.BtnEditOutline.UseVisualStyleBackColor = True
        '
        'ChkInline
        '
        Me.ChkInline.Location = New System.Drawing.Point(8, 127)
        Me.ChkInline.Name = "ChkInline"
        Me.ChkInline.Size = New System.Drawing.Size(170, 20)
        Me.ChkInline.TabIndex = 10
        Me.ChkInline.Text = "Inline"
        Me.ChkInline.UseVisualStyleBackColor = True
        '
        'BtnEditInline
        '
        Me.BtnEditInline.Location = New System.Drawing.Point(190, 126)
        Me.BtnEditInline.Name = "BtnEditInline"
        Me.BtnEditInline.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditInline.TabIndex = 11
        Me.BtnEditInline.Text = "Edit..."
        Me.BtnEditInline.UseVisualStyleBackColor = True
        '
        'ChkBevel
        '
        Me.ChkBevel.Location = New System.Drawing.Point(8, 151)
        Me.ChkBevel.Name = "ChkBevel"
        Me.ChkBevel.Size = New System.Drawing.Size(170, 20)
        Me.ChkBevel.TabIndex = 12
        Me.ChkBevel.Text = "Bevel"
        Me.ChkBevel.UseVisualStyleBackColor = True
        '
        'BtnEditBevel
        '
        Me.BtnEditBevel.Location = New System.Drawing.Point(190, 150)
        Me.BtnEditBevel.Name = "BtnEditBevel"
        Me.BtnEditBevel.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditBevel.TabIndex = 13
        Me.BtnEditBevel.Text = "Edit..."
        Me.BtnEditBevel.UseVisualStyleBackColor = True
        '
        'ChkPerspective
        '
        Me.ChkPerspective.Location = New System.Drawing.Point(8, 175)
        Me.ChkPerspective.Name = "ChkPerspective"
        Me.ChkPerspective.Size = New System.Drawing.Size(170, 20)
        Me.ChkPerspective.TabIndex = 14
        Me.ChkPerspective.Text = "Perspective"
        Me.ChkPerspective.UseVisualStyleBackColor = True
        '
        'BtnEditPerspective
        '
        Me.BtnEditPerspective.Location = New System.Drawing.Point(190, 174)
        Me.BtnEditPerspective.Name = "BtnEditPerspective"
        Me.BtnEditPerspective.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditPerspective.TabIndex = 15
        Me.BtnEditPerspective.Text = "Edit..."
        Me.BtnEditPerspective.UseVisualStyleBackColor = True
        '
        'ChkDeep3D
        '
        Me.ChkDeep3D.Location = New System.Drawing.Point(8, 199)
        Me.ChkDeep3D.Name = "ChkDeep3D"
        Me.ChkDeep3D.Size = New System.Drawing.Size(170, 20)
        Me.ChkDeep3D.TabIndex = 16
        Me.ChkDeep3D.Text = "3D Depth"
        Me.ChkDeep3D.UseVisualStyleBackColor = True
        '
        'BtnEditDeep3D
        '
        Me.BtnEditDeep3D.Location = New System.Drawing.Point(190, 198)
        Me.BtnEditDeep3D.Name = "BtnEditDeep3D"
        Me.BtnEditDeep3D.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditDeep3D.TabIndex = 17
        Me.BtnEditDeep3D.Text = "Edit..."
        Me.BtnEditDeep3D.UseVisualStyleBackColor = True
        '
        'ChkEmboss
        '
        Me.ChkEmboss.Location = New System.Drawing.Point(8, 223)
        Me.ChkEmboss.Name = "ChkEmboss"
        Me.ChkEmboss.Size = New System.Drawing.Size(170, 20)
        Me.ChkEmboss.TabIndex = 18
        Me.ChkEmboss.Text = "Emboss"
        Me.ChkEmboss.UseVisualStyleBackColor = True
        '
        'BtnEditEmboss
        '
        Me.BtnEditEmboss.Location = New System.Drawing.Point(190, 222)
        Me.BtnEditEmboss.Name = "BtnEditEmboss"
        Me.BtnEditEmboss.Size = New System.Drawing.Size(70, 22)
        Me.BtnEditEmboss.TabIndex = 19
        Me.BtnEditEmboss.Text = "Edit..."
        Me.BtnEditEmboss.UseVisualStyleBackColor = True
        '
        'CtlEffectsPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChkShadow)
        Me.Controls.Add(Me.BtnEditShadow)
        Me.Controls.Add(Me.ChkInnerShadow)
        Me.Controls.Add(Me.BtnEditInnerShadow)
        Me.Controls.Add(Me.ChkGlow)
        Me.Controls.Add(Me.BtnEditGlow)
        Me.Controls.Add(Me.ChkInnerGlow)
        Me.Controls.Add(Me.BtnEditInnerGlow)
        Me.Controls.Add(Me.ChkOutline)
        Me.Controls.Add(Me.BtnEditOutline)
        Me.Controls.Add(Me.ChkInline)
        Me.Controls.Add(Me.BtnEditInline)
        Me.Controls.Add(Me.ChkBevel)
        Me.Controls.Add(Me.BtnEditBevel)
        Me.Controls.Add(Me.ChkPerspective)
        Me.Controls.Add(Me.BtnEditPerspective)
        Me.Controls.Add(Me.ChkDeep3D)
        Me.Controls.Add(Me.BtnEditDeep3D)
        Me.Controls.Add(Me.ChkEmboss)
        Me.Controls.Add(Me.BtnEditEmboss)
        Me.Name = "CtlEffectsPanel"
        Me.Size = New System.Drawing.Size(285, 260)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChkShadow As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditShadow As System.Windows.Forms.Button
    Friend WithEvents ChkInnerShadow As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditInnerShadow As System.Windows.Forms.Button
    Friend WithEvents ChkGlow As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditGlow As System.Windows.Forms.Button
    Friend WithEvents ChkInnerGlow As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditInnerGlow As System.Windows.Forms.Button
    Friend WithEvents ChkOutline As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditOutline As System.Windows.Forms.Button
    Friend WithEvents ChkInline As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditInline As System.Windows.Forms.Button
    Friend WithEvents ChkBevel As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditBevel As System.Windows.Forms.Button
    Friend WithEvents ChkPerspective As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditPerspective As System.Windows.Forms.Button
    Friend WithEvents ChkDeep3D As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditDeep3D As System.Windows.Forms.Button
    Friend WithEvents ChkEmboss As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEditEmboss As System.Windows.Forms.Button
End Class
