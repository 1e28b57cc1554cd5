' Declares the part of the imager user control that holds its active frame as an image holder
' whose events the control can handle.
Imports TelviNix.ShareFrmEditors
Imports System.Drawing.Drawing2D
Imports IEvolution2
Imports Telerik.WinControls
Imports Telerik.WinControls.RichTextEditor
Imports BelviVex
Imports BelviVex.ProjectManager
Imports System.Drawing.Imaging
Imports BelviVex.VectorShapesManager
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shared by every CtlPPPImager instance, not kept per control.
    ''' </summary>
    Private Shared CtlPPPImagerClass_Instance_Counter As Integer = 0

#Region "Variables"

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to whichever holder is assigned here.
    ''' </summary>
    Private WithEvents PPPImgActiveFrame As ClsPPPImageHolder

#End Region

#Region "Events Declarations"




#End Region
End Class
