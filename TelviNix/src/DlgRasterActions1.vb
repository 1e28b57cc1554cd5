' Declares one part of a Windows Forms dialog: its child controls, private working state, disposal
' and constructor. Controls and some private controls sit in WithEvents fields, so handlers in
' other parts of the class can attach to them through Handles clauses. The constructor lays out
' the form through InitializeComponent, and disposal frees the components container before the
' base Form tears down the rest. Option Strict On rules out late binding and implicit narrowing in
' this file.
Option Strict On

Imports System.ComponentModel
Imports IEvolution2
Imports lib_system_common
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Form is always disposed, even if freeing the components
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left alone and only the base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves its Handles-bound
    ''' event wiring to the new instance.
    ''' </summary>
    Friend WithEvents PicPrevBefore As System.Windows.Forms.PictureBox
    Friend WithEvents PicPrevAfter As System.Windows.Forms.PictureBox
    Friend WithEvents GBoxProperties As System.Windows.Forms.GroupBox
    Friend WithEvents GBOpacityAndBlendMode As System.Windows.Forms.GroupBox
    Friend WithEvents TablePreviewLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CtlCombSilderParam1 As CtlCombSilder
    Friend WithEvents CtlCombSilderParam3 As CtlCombSilder
    Friend WithEvents CtlCombSilderParam2 As CtlCombSilder
    Friend WithEvents ChkAdvanced As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAutoProof As System.Windows.Forms.CheckBox
    Friend WithEvents CtlCombSilderOpacity As CtlCombSilder
    Friend WithEvents CtlPopupTextureSelector1 As CtlPopupTextureSelector
    Friend WithEvents LblBmode As System.Windows.Forms.Label
    Friend WithEvents CmbBlendMode As System.Windows.Forms.ComboBox
    Friend WithEvents GBTexture As System.Windows.Forms.GroupBox
    Friend WithEvents ChkInvert As System.Windows.Forms.CheckBox
    Friend WithEvents ChkLink As System.Windows.Forms.CheckBox
    Friend WithEvents PanelAdbavced As System.Windows.Forms.Panel
    Friend WithEvents TimerLoadSettings As System.Windows.Forms.Timer

    Friend WithEvents BtnOK As CtlPosOKBtn
    Friend WithEvents BtnCancel As CtlPosCancelBtn
    Friend WithEvents BtnHelp As CtlPosHelpBtn
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PanelFuncMode As System.Windows.Forms.Panel
    Friend WithEvents LblFuncMode As System.Windows.Forms.Label
    Friend WithEvents CmbFuncMode As System.Windows.Forms.ComboBox
    Friend WithEvents CtlCombSilderParam6 As CtlCombSilder
    Friend WithEvents CtlCombSilderParam5 As CtlCombSilder
    Friend WithEvents CtlCombSilderParam4 As CtlCombSilder
    Friend WithEvents ChkHQ As System.Windows.Forms.CheckBox
    Friend WithEvents CmbExtraMode1 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbExtraMode2 As System.Windows.Forms.ComboBox
    Friend WithEvents LblExtraMode2 As System.Windows.Forms.Label
    Friend WithEvents LblExtraMode1 As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents TimerSlowFunctionsRefresh As System.Windows.Forms.Timer
    Friend WithEvents TimerFunctionBrowserPreviewRefresh As System.Windows.Forms.Timer

#Region "Conditional"
    Private l_BtnOK_Clicked As Boolean = False
#End Region

    Private BaseFormHeight As Integer
    Private l_Texture As Cls2010PatternTexture

    ''' <summary>
    ''' Created by its field initializer, which runs before the constructor body, so it already
    ''' exists when InitializeComponent runs.
    ''' </summary>
    Private GammaGraphPic As New PictureBox
    Private l_UserInterfaceRasterAction As CtlPPPImager.RasterActionType
    Private AutoApplyResizeFactor_OnPreview As AutoApplyResizeFactorMode
    '############## GESTIONE DEI PARAMETRI DELLE SINGOLE RASTER ACTION   

    Private WithEvents CommonColorPicker As CtlPopUpColorPicker
    ''' <summary>
    ''' While a WithEvents field holds Nothing, no events arrive from it. Assigning an instance
    ''' wires that instance's Handles-bound handlers.
    ''' </summary>
    Private WithEvents l_ActivePPPImageControlPoiner As CtlPPPImager
    Private WithEvents CtlFunctionsBrowser As CtlCustomFunctionsBrowser
    Private WithEvents CtlFunctionFilterEditor As CtlConvolutionFilterEditor
    Private WithEvents CurveSetGB As GroupBox
    Private WithEvents CtlFunctionCurvesSetEditor As CtlEditCurvesSet

    ''' <summary>
    ''' Declared as Object, so under Option Strict On any use of it needs an explicit cast to the
    ''' real type.
    ''' </summary>
    Private AdditionalFunctionSpecialParms As Object

    ''' <summary>
    ''' InitializeComponent must run here, before anything touches the designer-declared controls,
    ''' because until then those fields are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
