<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlCombinedPicker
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
        Me.RDBtnCustomize = New System.Windows.Forms.RadioButton()
        Me.RDBtnStandard = New System.Windows.Forms.RadioButton()
        Me.RadDropDownList1 = New Telerik.WinControls.UI.RadDropDownList()
        Me.CtlPosPathSelect1 = New TelviNix.CtlPosPathSelect()
        Me.CtlStylePicker1 = New TelviNix.CtlStylePicker()
        CType(Me.RadDropDownList1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RDBtnCustomize
        '
        Me.RDBtnCustomize.Location = New System.Drawing.Point(3, 38)
        Me.RDBtnCustomize.Name = "RDBtnCustomize"
        Me.RDBtnCustomize.Size = New System.Drawing.Size(87, 17)
        Me.RDBtnCustomize.TabIndex = 3
        Me.RDBtnCustomize.Text = "Customize"
        Me.RDBtnCustomize.UseVisualStyleBackColor = True
        '
        'RDBtnStandard
        '
        Me.RDBtnStandard.Checked = True
        Me.RDBtnStandard.Location = New System.Drawing.Point(3, 3)
        Me.RDBtnStandard.Name = "RDBtnStandard"
        Me.RDBtnStandard.Size = New System.Drawing.Size(82, 17)
        Me.RDBtnStandard.TabIndex = 2
        Me.RDBtnStandard.TabStop = True
        Me.RDBtnStandard.Text = "Standard"
        Me.RDBtnStandard.UseVisualStyleBackColor = True
        '
        'RadDropDownList1
        '
        Me.RadDropDownList1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadDropDownList1.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        Me.RadDropDownList1.Location = New System.Drawing.Point(80, 3)
        Me.RadDropDownList1.Name = "RadDropDownList1"
        Me.RadDropDownList1.Size = New System.Drawing.Size(166, 18)
        Me.RadDropDownList1.TabIndex = 4
        '
        'CtlPosPathSelect1
        '
        Me.CtlPosPathSelect1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPosPathSelect1.DirectSelect = True
        Me.CtlPosPathSelect1.Location = New System.Drawing.Point(80, 21)
        Me.CtlPosPathSelect1.Name = "CtlPosPathSelect1"
        Me.CtlPosPathSelect1.Path = "C:\"
        Me.CtlPosPathSelect1.SelectMode = TelviNix.CtlPosPathSelect.PathSelectMode.FileSelect
        Me.CtlPosPathSelect1.Size = New System.Drawing.Size(166, 20)
        Me.CtlPosPathSelect1.TabIndex = 6
        '
        'CtlStylePicker1
        '
        Me.CtlStylePicker1.DropDownDefGradientsDir = Nothing
        Me.CtlStylePicker1.DropDownDefPatternsDir = Nothing
        Me.CtlStylePicker1.DropDownDefStyleDir = Nothing
        Me.CtlStylePicker1.Location = New System.Drawing.Point(91, 4)
        Me.CtlStylePicker1.Name = "CtlStylePicker1"
        Me.CtlStylePicker1.Size = New System.Drawing.Size(62, 51)
        Me.CtlStylePicker1.TabIndex = 5
        Me.CtlStylePicker1.Visible = False
        '
        'CtlCombinedPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RadDropDownList1)
        Me.Controls.Add(Me.RDBtnStandard)
        Me.Controls.Add(Me.CtlPosPathSelect1)
        Me.Controls.Add(Me.CtlStylePicker1)
        Me.Controls.Add(Me.RDBtnCustomize)
        Me.Name = "CtlCombinedPicker"
        Me.Size = New System.Drawing.Size(251, 62)
        CType(Me.RadDropDownList1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RDBtnCustomize As System.Windows.Forms.RadioButton
    Friend WithEvents RDBtnStandard As System.Windows.Forms.RadioButton
    Friend WithEvents RadDropDownList1 As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents CtlStylePicker1 As CtlStylePicker
    Friend WithEvents CtlPosPathSelect1 As CtlPosPathSelect

End Class
