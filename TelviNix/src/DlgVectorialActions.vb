' Declares the fields of a vectorial-actions dialog: the designer controls for its 3D, paint and
' contour-curve settings, and private state for the imager control, effects object, curve set and
' tab pages it works with. The constructor builds the layout with InitializeComponent, and Dispose
' releases the designer's component container before the base form.
Imports System.Windows.Forms
Imports GongSolutions.Shell
Imports GongSolutions.Shell.Interop
Imports GongSolutions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class bind event handlers to these controls, and
    ''' those bindings follow whatever control a field is assigned.
    ''' </summary>
    Friend WithEvents GB3DProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkDeep3DEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDeep3DGaussianBlur As System.Windows.Forms.CheckBox
    Friend WithEvents CtlSmoothLevel As TelviNix.CtlCombSilder
    Friend WithEvents Ctl3DFactor As TelviNix.CtlCombSilder
    Friend WithEvents CtlDeep3DLevel As TelviNix.CtlCombSilder
    Friend WithEvents CtlDeep3DAngle As TelviNix.CtlPosMultiAnglePicker
    Friend WithEvents CtlColorSetTYPEPicker1 As TelviNix.CtlColorSetTYPEPicker
    Friend WithEvents TabPagePaint As System.Windows.Forms.TabPage
    Friend WithEvents GBPaintProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkPaintEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents CtlPaintOpacity As TelviNix.CtlCombSilder
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabPageContourCurve As System.Windows.Forms.TabPage
    Friend WithEvents CtlEditCurvesSet1 As TelviNix.CtlEditCurvesSet
    Friend WithEvents CtlOutlineTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlGlowTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlInnerGlowTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlInlineTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlEmbossTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlOutlineQuality As TelviNix.CtlPosEdgeFilterQuality
    Friend WithEvents LblOutlineEdgeType As System.Windows.Forms.Label
    Friend WithEvents CtlOutineEdgeType As TelviNix.CtlPosEdgeFilterContourMode

    ''' <summary>
    ''' Left unassigned, this field is zero, which is HookToPPPImageCtl, so any code that reads it
    ''' before a mode is chosen sees the imager mode.
    ''' </summary>
    Private ControlHookMode As VectorialActionHookMode
    ''' <summary>
    ''' These fields are Nothing until assigned, so code that reads them has to cope with a dialog
    ''' that was never linked to an imager, effects object or curve set.
    ''' </summary>
    Private l_PPPImageCtl As CtlPPPImager
    Private l_RelatedEffectsClass As Cls2010VObjEffects
    Private l_RelatedContourControlCurves As ClsPPPCurvesSet
    Private l_BackStyleTab As TabPage
    Private l_ContourTab As TabPage
    Private l_HistoryPrevScript As String
    Private l_BtnOKClicked As Boolean = False

    ''' <summary>
    ''' InitializeComponent has to run first, because every WithEvents control field stays Nothing
    ''' until it creates the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs if disposing the
        ' component container throws.
        Try
            ' Components are released only on an explicit Dispose call, not from the finalizer
            ' path, and only if the designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
