' A drop-down list of length units that owns a ClsGeometricUnits object and keeps its Units in
' step with the selected index. The width, height and DPI properties pass straight through to that
' object, so values in current units follow whichever unit is selected. UpdateRelatedControls
' fires after the selected unit changes and after DPI is set, so the host can re-read the values.
' Selection changes are tracked only after InitControl has run, because the handler is attached
' there and nowhere else.
Imports System.ComponentModel

Public Class CtlUnitsCombo
    Inherits ComboBox

#Region "       Private Vars."
    ''' <summary>
    ''' Shared units object behind every property here and returned by UnitsClassRef.
    ''' </summary>
    Private pUnits As New ClsGeometricUnits
#End Region

#Region "       Events"
    Public Event UpdateRelatedControls()
#End Region

#Region "       Interface"
    Public Sub InitControl()

        ' The handler is detached while the items are rebuilt and the index is reset, so
        ' initialising raises no UpdateRelatedControls. Removing it first also stops repeated
        ' calls from attaching it twice.
        RemoveHandler SelectedIndexChanged, AddressOf CtlUnitsCombo_SelectedIndexChanged

        Me.Items.Clear()

        Me.Items.Add("Pixels")
        Me.Items.Add("Inches")
        Me.Items.Add("Centimeters")

        Me.DropDownStyle = ComboBoxStyle.DropDownList

        MyBase.SelectedIndex = 0

        pUnits.Units = EnumUnitsName.Pixels

        AddHandler SelectedIndexChanged, AddressOf CtlUnitsCombo_SelectedIndexChanged

    End Sub

    Private Sub CtlUnitsCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The cases must follow the item order added in InitControl. Any other index leaves Units
        ' unchanged but still raises the event.
        Select Case MyBase.SelectedIndex
            Case 0
                pUnits.Units = EnumUnitsName.Pixels
            Case 1
                pUnits.Units = EnumUnitsName.Inches
            Case 2
                pUnits.Units = EnumUnitsName.Centimeters
        End Select

        RaiseEvent UpdateRelatedControls()

    End Sub
#End Region

#Region "    Interface   "
    ''' <summary>
    ''' Width in the currently selected unit, read and written through pUnits.
    ''' </summary>
    Public Property WiInDefUnits As Double
        Get
            Return pUnits.x_InCurrentUnits
        End Get
        Set(value As Double)
            pUnits.x_InCurrentUnits = value
        End Set
    End Property


    Public Property HeInDefUnits As Double
        Get
            Return pUnits.y_InCurrentUnits
        End Get
        Set(value As Double)
            pUnits.y_InCurrentUnits = value
        End Set
    End Property


    Public Property WiInPixels As Double
        Get
            Return pUnits.X_InPixels
        End Get
        Set(value As Double)
            pUnits.X_InPixels = value
        End Set
    End Property

    Public Property HeInPixels As Double
        Get
            Return pUnits.Y_InPixels
        End Get
        Set(value As Double)
            pUnits.Y_InPixels = value
        End Set
    End Property

    ''' <summary>
    ''' Setting DPI raises UpdateRelatedControls, because values in inches or centimeters depend on
    ''' it. The four size setters raise nothing.
    ''' </summary>
    Public Property DPI As Double
        Get
            Return pUnits.DPI
        End Get
        Set(value As Double)
            pUnits.DPI = value
            RaiseEvent UpdateRelatedControls()

        End Set
    End Property


    ''' <summary>
    ''' Returns the shared instance itself, so changes made through it change what this control
    ''' reports.
    ''' </summary>
    Public ReadOnly Property UnitsClassRef As ClsGeometricUnits
        Get
            Return pUnits
        End Get
    End Property



#End Region


End Class
