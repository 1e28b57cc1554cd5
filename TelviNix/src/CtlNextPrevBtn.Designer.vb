<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlNextPrevBtn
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
        Dim CtlPosShape1_Effects1 As TelviNix.Cls2010VObjEffects = New TelviNix.Cls2010VObjEffects()
        Dim CtlPosShape1_FillStyle1 As TelviNix.Cls2010Styles = New TelviNix.Cls2010Styles(True)
        Dim CtlPosShape1_OutlineStyle1 As TelviNix.Cls2010Styles = New TelviNix.Cls2010Styles(True)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CtlPosShape1 = New TelviNix.CtlPosShape()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(4, -3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 43)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Next"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CtlPosShape1)
        Me.SplitContainer1.Panel1MinSize = 1
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2MinSize = 1
        Me.SplitContainer1.Size = New System.Drawing.Size(216, 234)
        Me.SplitContainer1.SplitterDistance = 200
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 2
        '
        'CtlPosShape1
        '
        Me.CtlPosShape1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlPosShape1.DrawStyle = TelviNix.ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
        CtlPosShape1_Effects1.d3D_Enabled = False
        CtlPosShape1_Effects1.Glow_Enabled = False
        CtlPosShape1_Effects1.Inline_Enabled = False
        CtlPosShape1_Effects1.InnerGlow_Enabled = False
        CtlPosShape1_Effects1.InnerShadow_Enabled = False
        CtlPosShape1_Effects1.Outline_Enabled = False
        CtlPosShape1_Effects1.Shadow_Enabled = False
        Me.CtlPosShape1.Effects = CtlPosShape1_Effects1
        CtlPosShape1_FillStyle1.GradScale = 100.0!
        CtlPosShape1_FillStyle1.GradScaleX = 100.0!
        CtlPosShape1_FillStyle1.GradScaleY = 100.0!
        CtlPosShape1_FillStyle1.PosStyleType_GradRadialPath_Lib = TelviNix.MdlPaths.pathType.Geometric
        CtlPosShape1_FillStyle1.PosStyleType_GradRadialPath_Type = 4
        CtlPosShape1_FillStyle1.PosStyleType_GradShapePath_Lib = TelviNix.MdlPaths.pathType.Stars
        CtlPosShape1_FillStyle1.PosStyleType_GradShapePath_Type = 15
        CtlPosShape1_FillStyle1.PosStyleType_GradXCenterPre = 0.0!
        CtlPosShape1_FillStyle1.PosStyleType_GradYCenterPre = 0.0!
        CtlPosShape1_FillStyle1.PosStyleType_SelectedStyle = TelviNix.MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        CtlPosShape1_FillStyle1.PosStyleType_ShapePath_Lib = TelviNix.MdlPaths.pathType.Geometric
        CtlPosShape1_FillStyle1.PosStyleType_ShapePath_Type = 0
        CtlPosShape1_FillStyle1.PosStyleType_TotalGradX_Offset_Prec = 0.0!
        CtlPosShape1_FillStyle1.PosStyleType_TotalGradY_Offset_Prec = 0.0!
        CtlPosShape1_FillStyle1.StyleCustomImage_OffsetX_Prec = 0.0!
        CtlPosShape1_FillStyle1.StyleCustomImage_OffsetY_Prec = 0.0!
        CtlPosShape1_FillStyle1.StyleCustomImageScale = 100.0!
        CtlPosShape1_FillStyle1.StyleCustomImageScaleX = 100.0!
        CtlPosShape1_FillStyle1.StyleCustomImageScaleY = 100.0!
        Me.CtlPosShape1.FillStyle = CtlPosShape1_FillStyle1
        Me.CtlPosShape1.Location = New System.Drawing.Point(-2, -3)
        Me.CtlPosShape1.Margin = New System.Windows.Forms.Padding(0)
        Me.CtlPosShape1.Name = "CtlPosShape1"
        CtlPosShape1_OutlineStyle1.GradScale = 100.0!
        CtlPosShape1_OutlineStyle1.GradScaleX = 100.0!
        CtlPosShape1_OutlineStyle1.GradScaleY = 100.0!
        CtlPosShape1_OutlineStyle1.PosStyleType_GradRadialPath_Lib = TelviNix.MdlPaths.pathType.Geometric
        CtlPosShape1_OutlineStyle1.PosStyleType_GradRadialPath_Type = 4
        CtlPosShape1_OutlineStyle1.PosStyleType_GradShapePath_Lib = TelviNix.MdlPaths.pathType.Stars
        CtlPosShape1_OutlineStyle1.PosStyleType_GradShapePath_Type = 15
        CtlPosShape1_OutlineStyle1.PosStyleType_GradXCenterPre = 0.0!
        CtlPosShape1_OutlineStyle1.PosStyleType_GradYCenterPre = 0.0!
        CtlPosShape1_OutlineStyle1.PosStyleType_SelectedStyle = TelviNix.MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        CtlPosShape1_OutlineStyle1.PosStyleType_ShapePath_Lib = TelviNix.MdlPaths.pathType.Geometric
        CtlPosShape1_OutlineStyle1.PosStyleType_ShapePath_Type = 0
        CtlPosShape1_OutlineStyle1.PosStyleType_TotalGradX_Offset_Prec = 0.0!
        CtlPosShape1_OutlineStyle1.PosStyleType_TotalGradY_Offset_Prec = 0.0!
        CtlPosShape1_OutlineStyle1.StyleCustomImage_OffsetX_Prec = 0.0!
        CtlPosShape1_OutlineStyle1.StyleCustomImage_OffsetY_Prec = 0.0!
        CtlPosShape1_OutlineStyle1.StyleCustomImageScale = 100.0!
        CtlPosShape1_OutlineStyle1.StyleCustomImageScaleX = 100.0!
        CtlPosShape1_OutlineStyle1.StyleCustomImageScaleY = 100.0!
        Me.CtlPosShape1.OutlineStyle = CtlPosShape1_OutlineStyle1
        Me.CtlPosShape1.OutlineWidth = 1
        Me.CtlPosShape1.ShapeID = 3
        Me.CtlPosShape1.ShapeLibrary = TelviNix.MdlPaths.pathType.Geometric
        Me.CtlPosShape1.Size = New System.Drawing.Size(220, 204)
        Me.CtlPosShape1.TabIndex = 0
        '
        'CtlNextPrevBtn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "CtlNextPrevBtn"
        Me.Size = New System.Drawing.Size(216, 234)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlPosShape1 As TelviNix.CtlPosShape
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

End Class
