''' <summary>
''' Holds the parameters of an editing action as plain data. The base command carries a name, a
''' description, a script string, an action type, an execute mode and one extra double. Two derived
''' commands add an object-insertion index or a set of canvas resize fields. Object references that
''' travel with a command, the object to add or a border style, are kept in the CommandResources
''' buffer under fixed string keys and read back by matching getters. Callers fill a command through
''' a SetActionCommand overload and read it through properties or public fields. CloneTo builds a
''' fresh instance of the matching class, copies the values and has the buffer clone its resources
''' into the new instance's own buffer.
''' </summary>
Public Class ClsActionCommand

    Protected MyActionType As GeneralActionTypes

    ''' <summary>
    ''' DefAutoExecute stays in effect when a command is created but no SetActionCommand call sets a
    ''' mode.
    ''' </summary>
    Protected MyActionExecuteMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute

    Protected MyActionExtraDBLParm1 As Double

    Protected ActionName As String

    Protected ActionDescription As String

    Protected ActionCommandCode As String

    ''' <summary>
    ''' The field initializer creates this for every instance, including derived ones and CloneTo
    ''' targets, so a new command already has an empty buffer to fill.
    ''' </summary>
    Protected CommandResources As New ClsResourcesBuffer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Besides storing the text, this overload forces the action type to RenderActionScriptString,
    ''' replacing any type set by an earlier call.
    ''' </summary>
    Public Sub SetActionCommand(ByVal l_ActionName As String, ByVal l_ActionDescription As String, ByVal l_ActionCommandCode As String, Optional ByVal l_ExecMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute, Optional l_MyActionExtraDblParm1 As Double = 0)
        ActionName = l_ActionName
        ActionDescription = l_ActionDescription
        ActionCommandCode = l_ActionCommandCode
        MyActionType = GeneralActionTypes.RenderActionScriptString
        MyActionExecuteMode = l_ExecMode
        MyActionExtraDBLParm1 = l_MyActionExtraDblParm1

    End Sub

    ''' <summary>
    ''' Sets the type but never touches ActionCommandCode, so a script string stored earlier on the
    ''' same instance is kept and still returned by ActionScriptString.
    ''' </summary>
    Public Sub SetActionCommand(ByVal l_ActionName As String, ByVal l_ActionDescription As String, ByVal l_ActionCommandCode As GeneralActionTypes, Optional ByVal l_ExecMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute, Optional l_MyActionExtraDblParm1 As Double = 0)
        ActionName = l_ActionName
        ActionDescription = l_ActionDescription
        MyActionType = l_ActionCommandCode
        MyActionExecuteMode = l_ExecMode
        MyActionExtraDBLParm1 = l_MyActionExtraDblParm1
    End Sub

    ''' <summary>
    ''' Unlike the string-only overload, the type comes from the caller instead of being forced, so
    ''' any type can be paired with script text.
    ''' </summary>
    Public Sub SetActionCommand(ByVal l_ActionName As String, ByVal l_ActionDescription As String, ByVal l_ActionCommandCode As GeneralActionTypes, ByVal l_ActionCommandCustomScript As String, Optional ByVal l_ExecMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute, Optional l_MyActionExtraDblParm1 As Double = 0)
        ActionName = l_ActionName
        ActionDescription = l_ActionDescription
        ActionCommandCode = l_ActionCommandCustomScript
        MyActionType = l_ActionCommandCode
        MyActionExecuteMode = l_ExecMode
        MyActionExtraDBLParm1 = l_MyActionExtraDblParm1
    End Sub

    ReadOnly Property ActionType As GeneralActionTypes
        Get
            Return MyActionType
        End Get
    End Property

    ReadOnly Property ActionScriptString As String
        Get
            Return ActionCommandCode
        End Get
    End Property

    Public ReadOnly Property ExecuteMode As ExecuteActionMode
        Get
            Return MyActionExecuteMode
        End Get
    End Property

    Public ReadOnly Property ActionExtraDBLParm1 As Double
        Get
            Return MyActionExtraDBLParm1
        End Get
    End Property

    ''' <summary>
    ''' The parameter is ByRef Object, so the caller's variable is replaced by the new instance and
    ''' whatever it referenced before is left unchanged. The protected fields of the target are
    ''' reachable through the cast because it is the same class.
    ''' </summary>
    Public Overridable Sub CloneTo(ByRef l_ActionCommand As Object)

        l_ActionCommand = Nothing
        l_ActionCommand = New ClsActionCommand()


        CType(l_ActionCommand, ClsActionCommand).ActionName = ActionName

        CType(l_ActionCommand, ClsActionCommand).ActionDescription = ActionDescription

        CType(l_ActionCommand, ClsActionCommand).ActionCommandCode = ActionCommandCode


        CType(l_ActionCommand, ClsActionCommand).MyActionType = MyActionType

        CType(l_ActionCommand, ClsActionCommand).MyActionExecuteMode = MyActionExecuteMode

        CType(l_ActionCommand, ClsActionCommand).MyActionExtraDBLParm1 = MyActionExtraDBLParm1


        ' The buffer's own clone method fills the buffer the new instance created for itself,
        ' instead of the two commands sharing one buffer.
        CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsActionCommand).CommandResources)


    End Sub


End Class

Public Class ClsAddObjectToImageActionCommand
    Inherits ClsActionCommand

    ''' <summary>
    ''' -1 is the value kept when SetActionCommand receives no index.
    ''' </summary>
    Protected l_AddObjectAfterIndex As Integer = -1

    Public Sub New()


    End Sub

    ''' <summary>
    ''' Sets no action type, so ActionType keeps the enum's default value. Because this declaration
    ''' has no Overloads keyword, it hides the base SetActionCommand overloads by name when the
    ''' command is used through this type.
    ''' </summary>
    Public Sub SetActionCommand(ByRef l_ObjectToAdd As Cls2010VectorialObject, Optional ByVal ActionAddObjectAfterIndex As Integer = -1)


        ActionName = "Add Object"

        ActionDescription = "Add Object To Image"

        l_AddObjectAfterIndex = ActionAddObjectAfterIndex


        ' With a Nothing argument, nothing is stored under the key that GetAddedObject reads.
        If l_ObjectToAdd IsNot Nothing Then

            CommandResources.AddResource("l_ObjectToAdd", l_ObjectToAdd)


        End If


    End Sub

    ''' <summary>
    ''' Copies the name, description, script string, insertion index and resources into a new
    ''' ClsAddObjectToImageActionCommand that replaces the caller's reference.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)

        l_ActionCommand = Nothing
        l_ActionCommand = New ClsAddObjectToImageActionCommand()

        CType(l_ActionCommand, ClsAddObjectToImageActionCommand).ActionName = ActionName

        CType(l_ActionCommand, ClsAddObjectToImageActionCommand).ActionDescription = ActionDescription

        CType(l_ActionCommand, ClsAddObjectToImageActionCommand).ActionCommandCode = ActionCommandCode

        CType(l_ActionCommand, ClsAddObjectToImageActionCommand).l_AddObjectAfterIndex = l_AddObjectAfterIndex


        If CommandResources IsNot Nothing Then

            CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsAddObjectToImageActionCommand).CommandResources)

        End If


    End Sub

    Public Function GetAddedObject() As Cls2010VectorialObject

        If CommandResources IsNot Nothing Then


            ' The key must match the one used in SetActionCommand. If the buffer is Nothing, the
            ' function ends without assigning its name and so returns Nothing.
            GetAddedObject = CommandResources.GetResource("l_ObjectToAdd")

        End If


    End Function

    ReadOnly Property AddObjectAfterIndex As Integer
        Get
            Return l_AddObjectAfterIndex
        End Get
    End Property

End Class


Public Class ClsCanvasActionCommand
    Inherits ClsActionCommand

    ''' <summary>
    ''' These are public fields with no wrapping properties, so callers and CloneTo read and write
    ''' them directly.
    ''' </summary>
    Public CanvasAction As CanvasActionCommandMode

    Public SizeMode As MdlDeclare1.ImageSizingMode

    Public Units As EnumUnitsName

    Public DesWi As Double

    Public DesHe As Double

    Public OutAlign As MdlDeclare1.PPPContentAlignment

    Public OffX As Long = 0

    Public OffY As Long = 0

    Public NewDPI As Long = 0

    Public ExpandBGLayer As Boolean = False

    Public SrcWi As Double

    Public SrcHe As Double

    Public DesResizeType As RenderPreviewImageMode

    Public DesResizeBitmapAlgorithm As Integer

    Public DesResizeVectorialRelateds As Boolean

    Public DesResizeTextFonts As Boolean

    Public DesResizeEffectsLevel As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores each argument in the matching public field. Omitted optionals give zero, False,
    ''' MiddleCenter or ModeEntireImage. The border style is declared ByRef but is only read, never
    ''' reassigned.
    ''' </summary>
    Public Sub SetActionCommand(ByVal l_ActionName As String, ByVal l_ActionDescription As String, l_ActionCommandCode As CanvasActionCommandMode, ByVal l_SizeMode As MdlDeclare1.ImageSizingMode, ByVal l_Units As EnumUnitsName, ByVal l_DesWi As Double, ByVal l_DesHe As Double, Optional ByVal l_OutAlign As MdlDeclare1.PPPContentAlignment = MdlDeclare1.PPPContentAlignment.MiddleCenter, Optional ByVal l_OffX As Long = 0, Optional ByVal l_OffY As Long = 0, Optional ByVal l_NewDPI As Long = 0, Optional ByVal l_ExpandBGLayer As Boolean = False, Optional ByRef l_BorderBGStyle As Cls2010Styles = Nothing, Optional ByVal l_SrcWi As Double = 0, Optional ByVal l_SrcHe As Double = 0, Optional ByVal l_DesResizeType As RenderPreviewImageMode = RenderPreviewImageMode.ModeEntireImage, Optional ByVal l_DesResizeBitmapAlgorithm As Integer = 0, Optional ByVal l_DesResizeVectorialRelateds As Boolean = False, Optional ByVal l_DesResizeTextFonts As Boolean = False, Optional ByVal l_DesResizeEffectsLevel As Boolean = False)

        CanvasAction = l_ActionCommandCode
        ActionName = l_ActionName
        ActionDescription = l_ActionDescription
        SizeMode = l_SizeMode
        Units = l_Units

        DesWi = l_DesWi

        DesHe = l_DesHe
        OutAlign = l_OutAlign

        OffX = l_OffX
        OffY = l_OffY
        NewDPI = l_NewDPI
        ExpandBGLayer = l_ExpandBGLayer
        SrcWi = l_SrcWi
        SrcHe = l_SrcHe
        DesResizeType = l_DesResizeType
        DesResizeBitmapAlgorithm = l_DesResizeBitmapAlgorithm
        DesResizeVectorialRelateds = l_DesResizeVectorialRelateds

        DesResizeTextFonts = l_DesResizeTextFonts
        DesResizeEffectsLevel = l_DesResizeEffectsLevel

        ' A missing border style adds no resource, so GetBorderBGStyle finds no entry under this
        ' key.
        If l_BorderBGStyle IsNot Nothing Then

            CommandResources.AddResource("l_BorderBGStyle", l_BorderBGStyle)

        End If


    End Sub

    Public Function GetBorderBGStyle() As Cls2010Styles

        If CommandResources IsNot Nothing Then

            ' The key must match the one in SetActionCommand. If the buffer is Nothing, the
            ' function returns Nothing.
            GetBorderBGStyle = CommandResources.GetResource("l_BorderBGStyle")

        End If


    End Function

    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)

        l_ActionCommand = Nothing
        l_ActionCommand = New ClsCanvasActionCommand()

        CType(l_ActionCommand, ClsCanvasActionCommand).ActionName = ActionName

        CType(l_ActionCommand, ClsCanvasActionCommand).ActionDescription = ActionDescription

        CType(l_ActionCommand, ClsCanvasActionCommand).ActionCommandCode = ActionCommandCode

        ' l_ActionCommand is typed Object, so these assignments are resolved at run time by late
        ' binding against the new ClsCanvasActionCommand. A renamed field would fail only when the
        ' clone runs, not at compile time.
        l_ActionCommand.CanvasAction = CanvasAction

        l_ActionCommand.SizeMode = SizeMode

        l_ActionCommand.Units = Units

        l_ActionCommand.DesWi = DesWi

        l_ActionCommand.DesHe = DesHe

        l_ActionCommand.OutAlign = OutAlign

        l_ActionCommand.OffX = OffX
        l_ActionCommand.OffY = OffY
        l_ActionCommand.NewDPI = NewDPI
        l_ActionCommand.ExpandBGLayer = ExpandBGLayer
        l_ActionCommand.SrcWi = SrcWi
        l_ActionCommand.SrcHe = SrcHe

        l_ActionCommand.DesResizeType = DesResizeType

        l_ActionCommand.DesResizeBitmapAlgorithm = DesResizeBitmapAlgorithm
        l_ActionCommand.DesResizeVectorialRelateds = DesResizeVectorialRelateds
        l_ActionCommand.DesResizeTextFonts = DesResizeTextFonts
        l_ActionCommand.DesResizeEffectsLevel = DesResizeEffectsLevel

        If CommandResources IsNot Nothing Then

            ' The resources are cloned into the buffer of the new command, so the border style
            ' entry is carried into the copy.
            CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsCanvasActionCommand).CommandResources)

        End If

    End Sub

End Class
