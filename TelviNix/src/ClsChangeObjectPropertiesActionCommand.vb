''' <summary>
''' Describes one pending change to an object, selection, layer, line, shape or text property so
''' that it can be stored and replayed as an action command. A caller picks the SetActionCommand
''' overload that matches the kind of change. Each overload writes PropertyChangeType plus only the
''' fields that kind uses, and leaves every other field at its previous or default value. Generic
''' changes travel in the two untyped parameter fields, while size, location and angle use typed
''' fields together with PropertyChangeMode. A style is kept in the inherited CommandResources under
''' a fixed key and read back through p_ReleatedActionStyle, and CloneTo copies all of this into a
''' fresh instance.
''' </summary>
Public Class ClsChangeObjectPropertiesActionCommand : Inherits ClsActionCommand

    ''' <summary>
    ''' Each member has the same numeric value as the matching ObjectPropertyType member (10 and
    ''' 11), which lets the group overload assign it straight into PropertyChangeType.
    ''' </summary>
    Enum ObjectGroupAction
        GroupObject = ObjectPropertyType.GroupObject
        UnGroupObject = ObjectPropertyType.UnGroupObject
    End Enum
    ''' <summary>
    ''' RelativeChange is 0, so a new instance whose mode was never set treats its size, location
    ''' and angle values as deltas.
    ''' </summary>
    Enum ObjectChangeMode
        RelativeChange = 0
        AbsoluteChange = 1
    End Enum

    ''' <summary>
    ''' Values are grouped by range: below 100 object and selected-area geometry, grouping, clipping
    ''' and style; 100s layers; 2000s lines; 3000s shapes; 4000s RTF text; 5000s path text. The
    ''' generic overloads accept only values of 100 or more.
    ''' </summary>
    Public Enum ObjectPropertyType
        ObjectSize = 1
        ObjectLocation = 2
        ObjectAngle = 3
        GroupObject = 10
        UnGroupObject = 11
        ObjectClipings = 20         'done 
        SelectedAreaSize = 51       'done
        SelectedAreaLocation = 52   'done
        SelectedAreaAngle = 53      'done
        SetObjectStyle = 60         'done 
        LayerName = 100             'done
        LayerOpacity = 101          'done
        LayerOpacityByDelta = 102   'done
        LayerVisiblility = 103      'done
        LayerMaskLockMode = 104     'done
        LayerAlphaMaskEnable = 105  'done
        LayerBlendMode = 106        'done
        LayerDensity = 110
        LayerFeather = 120
        LayerFeatherModeSmooth = 121
        LayerFeatherModeSharp = 122
        ObjectAntiAliasOFF = 130
        ObjectAntiAliasON = 131
        LineThickness = 2000
        LineStartCap = 2001         'done
        LineEndCap = 2002           'done
        LineDashStyle = 2003        'done 
        LineDashCap = 2004          'done
        LineBOTHDashStyleAndCap = 2005      'done
        LineJoinMode = 2006         'done
        LineCurveRemoveControlPoint = 2100      'done
        LineCurveAddControlPoint = 2101
        LineCurveSetCustomeControlPointsCount = 2110    'done
        LineCurveTensValue = 2120   'done
        LineClosedCurveDrawStyle = 2130
        LineAntiAliasoff = 2150     'done
        LineAntiAliasON = 2151      'done
        ShapePathAndLib = 3000      'done
        ShapeDrawStyle = 3001
        ShapeOutlineThickness = 3010
        ShapeOutlineJoinCornersMode = 3011
        ShapeBOTHDashStyleAndCap = 3012
        ShapeAntiAliasOFF = 3150
        ShapeAntiAliasON = 3151
        RTFChangeText = 4000            'Testing
        RTFTextAlignLeft = 4010         'done
        RTFTextAlignCenter = 4011       'done
        RTFTextAlignRight = 4012        'done
        RTFTextBold = 4020          'Testing
        RTFTextItalic = 4021            'Testing
        RTFTextUnderLine = 4022         'Testing
        RTFTextStrikeout = 4023         'Testing
        RTFTextAliasOFF = 4150
        RTFTextAliasON = 4151
        PathTextChange = 5000           'Text line change needs some extra steps ? Deal with it seccionately and CLEARED first....
        PathTextShapeChanged = 5010
        PathTextBold = 5020             'Testing
        PathTextItalic = 5021           'Testing
        PathTextUnderLine = 5022        'Testing
        PathTextStrikeout = 5023        'Testing
        PathFontFamilyName = 5030
        PathFontSize = 5031
        PathInsetPre = 5040
        PathTensPre = 5041
        PathTextAntiAliasOFF = 5150
        PathTextAntiAliasON = 5151
    End Enum


    Public PropertyChangeType As ObjectPropertyType
    Public PropertyChangeMode As ObjectChangeMode

    ''' <summary>
    ''' This is an integer point used for sizes, unlike the PointF used for locations; it holds an
    ''' absolute size or a delta depending on PropertyChangeMode.
    ''' </summary>
    Public NewSizeOrDelta As Drawing.Point
    Public NewSizeKeepAspectRatio As Boolean
    Public NewSizeTransformAction As ObjectResizeAndMoveModeEnum
    Public NewSize_SrcObj_NegativeWi As Boolean
    Public NewSize_SrcObj_NegativeHe As Boolean

    Public NewLocationOrDelta As Drawing.PointF
    Public NewAngleOrDelta As Double
    ''' <summary>
    ''' These are untyped parameters whose meaning depends on PropertyChangeType. The style overload
    ''' puts the hook mode in the first and the linked-to-picker flag in the second, and the size
    ''' overload stores its two Double extras here boxed.
    ''' </summary>
    Public PropertyChangeParms As Object
    Public PropertyChangeParms2 As Object


    Public Sub SetActionCommand(ByVal LayerRequestedChange As ObjectPropertyType, ByVal FuncParms As Object)

        'Required if vector Object. Layer works always Absolutely.  (but both choices are availables)
        'Executes a change of current action or property, like line thickness, dash style, zoom, clip cords, rotation, life time...
        'PropertyChangeType (ie:= frmObjProperty.LineThicknessTextBox ) 
        If LayerRequestedChange < 100 Then Err.Raise(-1007001, , "Function does not supports the passed value/s") : Exit Sub
        PropertyChangeType = LayerRequestedChange
        ' PropertyChangeParms2 is not touched here, so it keeps whatever an earlier call left in
        ' it.
        PropertyChangeParms = FuncParms
    End Sub
    Public Sub SetActionCommand(ByVal LayerRequestedChange As ObjectPropertyType, ByVal FuncParms1 As Object, ByVal FuncParms2 As Object)
        'Required if vector Object. Layer works always Absolutely.  (but both choices are availables)
        'Executes a change of current action or property, like line thickness, dash style, zoom, clip cords, rotation, life time...
        'PropertyChangeType (ie:= frmObjProperty.LineThicknessTextBox ) 
        If LayerRequestedChange < 100 Then Err.Raise(-1007001, , "Function does not supports the passed value/s") : Exit Sub
        PropertyChangeType = LayerRequestedChange
        PropertyChangeParms = FuncParms1
        PropertyChangeParms2 = FuncParms2
    End Sub

    ''' <summary>
    ''' This also serves SelectedAreaSize or other size-like types through l_PropertyChangeType,
    ''' which defaults to ObjectSize. Every size field is overwritten, including both parameter
    ''' fields, which get the Double extras (0 when omitted).
    ''' </summary>
    Public Sub SetActionCommand(ByVal ChangeLocationMode As ObjectChangeMode, ByVal l_NewSizeOrDelta As Drawing.Point, ByVal l_NewSizeKeepAspectRatio As Boolean, ByVal l_NewSizeTransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal l_NewSize_SrcObj_NegativeWi As Boolean = False, Optional ByVal l_NewSize_SrcObj_NegativeHe As Boolean = False, Optional ByVal l_PropertyChangeType As ObjectPropertyType = ObjectPropertyType.ObjectSize, Optional ByVal l_PropertyChangeExtraParams As Double = 0, Optional ByVal l_PropertyChangeExtraParams2 As Double = 0)
        'Resize object to new absolute size or by relative percent of current size

        PropertyChangeType = l_PropertyChangeType
        PropertyChangeMode = ChangeLocationMode
        NewSizeOrDelta = l_NewSizeOrDelta 'Drawing.Point
        NewSizeKeepAspectRatio = l_NewSizeKeepAspectRatio
        NewSizeTransformAction = l_NewSizeTransformAction
        NewSize_SrcObj_NegativeWi = l_NewSize_SrcObj_NegativeWi
        NewSize_SrcObj_NegativeHe = l_NewSize_SrcObj_NegativeHe
        PropertyChangeParms = l_PropertyChangeExtraParams
        PropertyChangeParms2 = l_PropertyChangeExtraParams2
    End Sub

    ''' <summary>
    ''' Only the location, mode and type are written, so size fields and parameters from earlier
    ''' calls stay as they were.
    ''' </summary>
    Public Sub SetActionCommand(ByVal ChangeLocationMode As ObjectChangeMode, ByVal l_NewLocationOrDelta As Drawing.PointF, Optional ByVal l_PropertyChangeType As ObjectPropertyType = ObjectPropertyType.ObjectLocation)
        PropertyChangeType = l_PropertyChangeType
        PropertyChangeMode = ChangeLocationMode
        NewLocationOrDelta = l_NewLocationOrDelta

    End Sub
    ''' <summary>
    ''' This follows the location overload's pattern for the angle; passing SelectedAreaAngle
    ''' targets the selection instead of the object.
    ''' </summary>
    Public Sub SetActionCommand(ByVal ChangeAngleMode As ObjectChangeMode, ByVal l_NewAngleOrDelta As Double, Optional ByVal l_PropertyChangeType As ObjectPropertyType = ObjectPropertyType.ObjectAngle)
        PropertyChangeType = l_PropertyChangeType
        PropertyChangeMode = ChangeAngleMode
        NewAngleOrDelta = l_NewAngleOrDelta

    End Sub
    ''' <summary>
    ''' PropertyChangeMode and the parameter fields are left untouched.
    ''' </summary>
    Public Sub SetActionCommand(ByVal GroupAction As ObjectGroupAction)
        PropertyChangeType = GroupAction
    End Sub


    ''' <summary>
    ''' The style is stored in CommandResources rather than in a field. When it is Nothing, no
    ''' resource is added.
    ''' </summary>
    Public Sub SetActionCommand(ByRef l_NewStyle As Cls2010Styles, ByVal SetNewStyleAs As CtlStylePicker.HookStyleMode, ByVal SetStyleOnlyIfObjectIsLinkedToPicker As Boolean)
        PropertyChangeType = ObjectPropertyType.SetObjectStyle
        PropertyChangeParms = SetNewStyleAs
        PropertyChangeParms2 = SetStyleOnlyIfObjectIsLinkedToPicker
        If l_NewStyle IsNot Nothing Then CommandResources.AddResource("ReleatedActionStyle", l_NewStyle)
    End Sub

    ''' <summary>
    ''' A new instance replaces whatever l_ActionCommand referred to, and the field copies after the
    ''' resource clone are late-bound on the Object parameter. The two Object parameters are copied
    ''' by reference, so a reference-type parameter is shared by both commands.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        CType(l_ActionCommand, ClsChangeObjectPropertiesActionCommand).ActionName = Me.ActionName
        CType(l_ActionCommand, ClsChangeObjectPropertiesActionCommand).ActionDescription = Me.ActionDescription
        CType(l_ActionCommand, ClsChangeObjectPropertiesActionCommand).ActionCommandCode = Me.ActionCommandCode
        If Me.CommandResources IsNot Nothing Then Me.CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsChangeObjectPropertiesActionCommand).CommandResources)

        l_ActionCommand.NewSizeOrDelta = Me.NewSizeOrDelta
        l_ActionCommand.NewSizeKeepAspectRatio = Me.NewSizeKeepAspectRatio
        l_ActionCommand.NewSizeTransformAction = Me.NewSizeTransformAction
        l_ActionCommand.NewSize_SrcObj_NegativeWi = Me.NewSize_SrcObj_NegativeWi
        l_ActionCommand.NewSize_SrcObj_NegativeHe = Me.NewSize_SrcObj_NegativeHe

        l_ActionCommand.NewSizeOrDelta = Me.NewSizeOrDelta
        l_ActionCommand.NewLocationOrDelta = Me.NewLocationOrDelta
        l_ActionCommand.NewAngleOrDelta = Me.NewAngleOrDelta
        l_ActionCommand.PropertyChangeType = Me.PropertyChangeType
        l_ActionCommand.PropertyChangeMode = Me.PropertyChangeMode
        l_ActionCommand.PropertyChangeParms = Me.PropertyChangeParms
        l_ActionCommand.PropertyChangeParms2 = Me.PropertyChangeParms2
    End Sub

    ''' <summary>
    ''' Any exception from the lookup, or from converting the resource to Cls2010Styles, is
    ''' swallowed, and the getter then returns Nothing.
    ''' </summary>
    Public ReadOnly Property p_ReleatedActionStyle As Cls2010Styles
        Get
            Try
                Return CommandResources.GetResource("ReleatedActionStyle")
            Catch ex As Exception
            End Try
        End Get
    End Property
End Class
