<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlStylePicker
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape
        Me.BtnEditStyle = New System.Windows.Forms.Button
        Me.BtnSelectStyle = New System.Windows.Forms.Button
        Me.PicStylePrev = New System.Windows.Forms.PictureBox
        CType(Me.PicStylePrev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(62, 51)
        Me.ShapeContainer1.TabIndex = 2
        Me.ShapeContainer1.TabStop = False
        '
        'RectangleShape1
        '
        Me.RectangleShape1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RectangleShape1.BorderColor = System.Drawing.SystemColors.InactiveBorder
        Me.RectangleShape1.Location = New System.Drawing.Point(0, 0)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(43, 50)
        '
        'BtnEditStyle
        '
        Me.BtnEditStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEditStyle.FlatAppearance.BorderSize = 0
        Me.BtnEditStyle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEditStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.BtnEditStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnEditStyle.Image = Global.TelviNix.My.Resources.Resources.Design
        Me.BtnEditStyle.Location = New System.Drawing.Point(44, 13)
        Me.BtnEditStyle.Name = "BtnEditStyle"
        Me.BtnEditStyle.Size = New System.Drawing.Size(16, 20)
        Me.BtnEditStyle.TabIndex = 3
        Me.BtnEditStyle.UseVisualStyleBackColor = True
        '
        'BtnSelectStyle
        '
        Me.BtnSelectStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSelectStyle.FlatAppearance.BorderSize = 0
        Me.BtnSelectStyle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSelectStyle.Image = Global.TelviNix.My.Resources.Resources.ArrowDown1small
        Me.BtnSelectStyle.Location = New System.Drawing.Point(44, 33)
        Me.BtnSelectStyle.Name = "BtnSelectStyle"
        Me.BtnSelectStyle.Size = New System.Drawing.Size(16, 18)
        Me.BtnSelectStyle.TabIndex = 1
        Me.BtnSelectStyle.UseVisualStyleBackColor = True
        '
        'PicStylePrev
        '
        Me.PicStylePrev.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicStylePrev.Location = New System.Drawing.Point(1, 1)
        Me.PicStylePrev.Name = "PicStylePrev"
        Me.PicStylePrev.Size = New System.Drawing.Size(42, 49)
        Me.PicStylePrev.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicStylePrev.TabIndex = 0
        Me.PicStylePrev.TabStop = False
        '
        'CtlStylePicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BtnEditStyle)
        Me.Controls.Add(Me.BtnSelectStyle)
        Me.Controls.Add(Me.PicStylePrev)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Name = "CtlStylePicker"
        Me.Size = New System.Drawing.Size(62, 51)
        CType(Me.PicStylePrev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicStylePrev As System.Windows.Forms.PictureBox
    Friend WithEvents BtnSelectStyle As System.Windows.Forms.Button
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents BtnEditStyle As System.Windows.Forms.Button

End Class
