''' <summary>
''' ClsActionCommand used to execute a complex Raster Command and storing its parameters to change history.
''' </summary>
''' <remarks>ActionCommand allow you to perform any desired vector or raster action like some scriting language. You can store
''' this do-action in History, to make possible UNDO.
''' To create a command you simply create an objet like ClsRasterFilterCommand then configure it with SetCommand function or parameters
''' then execute the Do-Command like: YourCommand.ExecuteCommand(...) and your command will execute. To Undo your changes simply
''' create an UndoCommand and execute it: Set myUndoCmd = YourRedoCommand.GetUndoCommand. To make life easier other high level
''' wrapper functions are provided like HighLevelDO_RasterAction</remarks>
Public Class ClsRasterActionCommand : Inherits ClsActionCommand
    'NOTE: Raster actions always affect the CURRENT OBJECT BITMAP or CURRENT SELECTED AREA BITMAP according to the current raster action settings like blend mode and opacity
    Public RasterAction As CtlPPPImager.RasterActionType = CtlPPPImager.RasterActionType.RGB 'Raster action to execute
    Public OutputBlendMode As VObj_BlendMode = TelviNix.VObj_BlendMode.VObj_Blend_Normal 'Some raster action allow blend mode (when applying a texture on selection for instance)
    ''' <summary>
    ''' OutputOpacity defaults to 255, the same value SetActionCommand uses when no opacity is
    ''' passed.
    ''' </summary>
    Public OutputOpacity As Integer = 255
    '----SOME ACTIONs uses these params to adjust filters and output
    Public Param1 As Double = 0
    Public Param2 As Double = 0
    Public Param3 As Double = 0
    Public Param4 As Double = 0
    Public Param5 As Double = 0
    Public Param6 As Double = 0
    '---- SOME ACTIONS EXECUTE AN EXTRA MODE BEFORE OR AFTER THE MAIN ACTION:
    Public RunCommandMode As RasterActionMode
    Public ExtraModeParam1 As Double = 0
    Public ExtraModeParam2 As Double = 0 'X Offset f.ex
    Public ExtraModeParam3 As Double = 0 'Y Offset f.ex
    Public ExtraHQParam As Double = 0 'High Quality method Param
    ''' <summary>
    ''' Stores every setting on the command and executes nothing. The texture and
    ''' AdditionalAdvancedParams go into CommandResources only when not Nothing, so a later call
    ''' that omits them leaves any earlier resource in place.
    ''' </summary>
    Sub SetActionCommand(l_RatsreAction As CtlPPPImager.RasterActionType, Optional ByRef l_Texture As Cls2010PatternTexture = Nothing,
                         Optional l_OutputBlendMode As VObj_BlendMode = TelviNix.VObj_BlendMode.VObj_Blend_Normal,
                         Optional l_OutputOpacity As Integer = 255, Optional l_Param1 As Double = 0.0, Optional l_Param2 As Double = 0.0,
                         Optional l_Param3 As Double = 0.0, Optional l_Param4 As Double = 0.0, Optional l_Param5 As Double = 0.0,
                         Optional l_Param6 As Double = 0.0, Optional l_RunCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap,
                         Optional ByRef AdditionalAdvancedParams As Object = Nothing, Optional l_ExtraModeParam1 As Double = 0.0, Optional l_ExtraModeParam2 As Double = 0.0,
                         Optional l_ExtraModeParam3 As Double = 0.0, Optional l_ExtraHQParam As Double = 0.0)
        ' AdditionalAdvancedParams: Some extra info than can be passed to the function. For instance, some functions allow a BG Style to be used
        'as background or a stroke style. There's not always posible to use existing params, or maybe special style generator functions
        'pass other aditional helper objects for their own use (for instance, areas to be processed and included/excluded as an area).
        'During EXECUTE DO or UNDO a checking is done to detect existing or special known helper objects paseed via this additional params
        '  parameter. (Check variable and type for unboxing, and process if needed)
        '
        'If more than one param have to be setup, just pass an array of objects

        'Adicionales opcionales: ( algunos filtros los pueden necesitar) SE DEBEN PASAR POR REFERENCIA CON OPTIONAL BYREF= NOTHING , y luego comprobar

        'Que metodo RUN quiero ejecutar para efectuar mi proceso: Self, en bitmap de objeto o en seleccion no-interconnecteda? (Los filtros siempre por defecto se ejecutan sobre el Bitmap del Objeto)
        ActionName = "Raster Action"
        ' The enum member name becomes the description, e.g. "RGB" for the default action.
        ActionDescription = "" & l_RatsreAction.ToString
        RasterAction = l_RatsreAction
        ' These key strings must match the ones read by p_Texture and the AdditionalAdvancedParams
        ' getters below. p_BGStyle, p_HelperVObj and p_AdditionalAdvancedParams all read the same
        ' single slot.
        If l_Texture IsNot Nothing Then CommandResources.AddResource("RasterActionRelatedTexture", l_Texture)
        If AdditionalAdvancedParams IsNot Nothing Then CommandResources.AddResource("AdditionalAdvancedParams", AdditionalAdvancedParams)
        OutputBlendMode = l_OutputBlendMode
        OutputOpacity = l_OutputOpacity
        Param1 = l_Param1
        Param2 = l_Param2
        Param3 = l_Param3
        Param4 = l_Param4
        Param5 = l_Param5
        Param6 = l_Param6
        RunCommandMode = l_RunCommandMode
        ExtraModeParam1 = l_ExtraModeParam1
        ExtraModeParam2 = l_ExtraModeParam2
        ExtraModeParam3 = l_ExtraModeParam3
        ExtraHQParam = l_ExtraHQParam
    End Sub

    ''' <summary>
    ''' Builds a new command and copies each field onto it. The target is typed Object, so the
    ''' member assignments below are late-bound: a renamed field still compiles and only fails when
    ''' a command is cloned.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = CType(New ClsRasterActionCommand, ClsActionCommand)
        CType(l_ActionCommand, ClsRasterActionCommand).ActionName = Me.ActionName
        CType(l_ActionCommand, ClsRasterActionCommand).ActionDescription = Me.ActionDescription
        CType(l_ActionCommand, ClsRasterActionCommand).ActionCommandCode = Me.ActionCommandCode
        l_ActionCommand.RasterAction = Me.RasterAction

        ' Texture and advanced params live only in CommandResources, so without this step the copy
        ' would lose them.
        If Me.CommandResources IsNot Nothing Then
            Me.CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsRasterActionCommand).CommandResources)
        End If

        l_ActionCommand.OutputBlendMode = Me.OutputBlendMode
        l_ActionCommand.OutputOpacity = Me.OutputOpacity
        l_ActionCommand.Param1 = Me.Param1
        l_ActionCommand.Param2 = Me.Param2
        l_ActionCommand.Param3 = Me.Param3
        l_ActionCommand.Param4 = Me.Param4
        l_ActionCommand.Param5 = Me.Param5
        l_ActionCommand.Param6 = Me.Param6
        l_ActionCommand.RunCommandMode = Me.RunCommandMode
        l_ActionCommand.ExtraModeParam1 = Me.ExtraModeParam1
        l_ActionCommand.ExtraModeParam2 = Me.ExtraModeParam2
        l_ActionCommand.ExtraModeParam3 = Me.ExtraModeParam3
        l_ActionCommand.ExtraHQParam = Me.ExtraHQParam
    End Sub


    Public ReadOnly Property p_Texture As Cls2010PatternTexture
        Get
            ' The conversion to Cls2010PatternTexture is not guarded here, unlike p_BGStyle, so a
            ' stored object of another type throws.
            Return CommandResources.GetResource("RasterActionRelatedTexture")
        End Get
    End Property


    ''' <summary>
    ''' Shares the AdditionalAdvancedParams slot with p_HelperVObj. If the stored object does not
    ''' convert to Cls2010Styles, the exception is swallowed and the getter returns Nothing.
    ''' </summary>
    Public ReadOnly Property p_BGStyle As Cls2010Styles
        Get
            Try
                Return CommandResources.GetResource("AdditionalAdvancedParams")
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Same slot as p_BGStyle. Returns Nothing when the stored object does not convert to
    ''' Cls2010VectorialObject.
    ''' </summary>
    Public ReadOnly Property p_HelperVObj As Cls2010VectorialObject
        Get
            Try
                Return CommandResources.GetResource("AdditionalAdvancedParams")
            Catch ex As Exception
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Untyped and unguarded, so it returns the stored object as is, e.g. the object array passed
    ''' when several params were needed.
    ''' </summary>
    Public ReadOnly Property p_AdditionalAdvancedParams
        Get
            Return CommandResources.GetResource("AdditionalAdvancedParams")
        End Get
    End Property
End Class
