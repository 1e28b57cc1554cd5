Imports TelviNix.MdlPosStyler
Imports TelviNix.MdlPropertyBagSettings
Imports TelviNix.Cls2010RasterEffects1
Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ''http://msdn.microsoft.com/en-us/library/vstudio/b1yfkh5e(v=vs.100).aspx
    Private disposedValue As Boolean
    ''' <summary>
    ''' The disposedValue guard makes FreeAllMemory run only on the first call. Later calls, with
    ''' either value of disposing, do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If disposedValue = False Then
            'procedimiento de disposicion de memoryStream
            FreeAllMemory()
        End If
        ' This is set after the release, so a repeated Dispose skips FreeAllMemory.
        disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Llamar a Dispose(True) es código que agregó Visual Basic para implementar correctamente el patrón Descartable.
        Dispose(True)
        ' Tells the garbage collector not to run a finalizer for this instance, since its memory
        ' was already released above.
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Evento para actualizar Posibles formas inclinadas en el picture box panel
    ''' </summary>
    ''' <remarks></remarks>
    Public Event VObjUpdateRelatedCtlObjEffectsPanel As VObjUpdateRelatedCtlObjEffectsPanelEventHandler
    Public Event AfterRender As AfterRenderEventHandler
    ''Creado para futuras version y posibles objetos que reemplacen normales

    ''Variables para todas las formas, se usaran para el renderizado global de todos los objetos vectoriales
    Private vShape As Cls2010ShapeVectorialObj   ''se declara aqui para hacerlo global pero se instancia mas abajo
    Private vLine As Cls2010LineVectorialObj
    Private vRftText As Cls2010RtfTextVectorialObj
    Private vTextOverPath As Cls2010TextOverPathVectorialObj
    Private vVecBitmap As Cls2010BitmapVectorialObj
    Private vCurve As Cls2010CurveVectorialObj
    Dim lWidth As Long  ''se declara aqui para hacerlo global pero se instancia mas abajo
    Dim lHeight As Long ''se declara aqui para hacerlo global pero se instancia mas abajo
    Dim lAngle As Double ''se declara aqui para hacerlo global pero se instancia mas abajo
    Dim l_xCenter, l_yCenter As Double ''se declara aqui para hacerlo global pero se instancia mas abajo
    Dim l_AntiAlias As Integer ''se declara aqui para hacerlo global pero se instancia mas abajo
    Dim l_Density, l_Feather, l_SharpFeather As Long ''se declara aqui para hacerlo global pero se instancia mas abajo
    Dim l_FillOpacity As Long ''se declara aqui para hacerlo global pero se instancia mas abajo
    Dim l_ObjectIsInFocusAndActive As Boolean = False
    Dim l_TextRtf As String
    Dim l_TextPath As String
    Dim l_AngleFollowPath As Integer
    Dim l_ReversePath As Integer
    Dim l_BaseAngle, l_AngleIncrement, l_StartPointPre, l_TextPathLengthPre, l_AutoPathLength As Long
    Dim l_AutoPathLenCharsDensity, l_AutoPathLenFixedSpace, l_PathInsetPre, l_PathTensPre As Single
    Dim l_TextOverPath_Path As Cls2010TextOverPathVectorialObj.TextOverPath_PathType
    ''' <summary>
    ''' File extension used for saved vector object files.
    ''' </summary>
    Private Const l_VObjFileExt = "PObj"
    ''Vista previa de imagenes a objeto
    Const FilePrevImgW As Integer = 200
    Const FilePrevImgH As Integer = 200
    Private l_ObjectType As SelectionObjectType ''TextoRtf, TextOverPath, Shape, RegularPath, LinePath, CurvePath, Bitmap
    Public FillStyle As Cls2010Styles
    Private l_ShapeDrawStyle As ShapeDrawStyle ''   OutlineFill, OutlineOnly, FillOnly, ShadowOnly, OutlineAndShadow
    Dim l_ShapeOutlineW As Long
    Dim l_ShapeOutlineOpc As Long
    Public ShapeOutlineStyle As Cls2010Styles
    Public VectBitmapMaskStyle As Cls2010Styles ''Estilo creado con una imagen o alpha
    Public WithEvents VObjEffects As Cls2010VObjEffects
    Public HighlightObject As Long = 0
    Public CustomObjWHProp As Double
    Public ObjectLock As VObj_Lock_Type = VObj_Lock_Type.NoLock
    Private l_PicBufferPushed As Boolean = False
    Private l_MskBufferPushed As Boolean = False
    Private l_Buffered As vObjBufferConsts
    Private l_BufferMemory As vObjBufferMemoryConsts
    Private l_BufferMemoryFileId As Long
    ''' <summary>
    ''' This stays False until buffers are filled, so readers should not rely on l_PicBufferStr or
    ''' l_MskBufferStr before that.
    ''' </summary>
    Private l_BuffersAvailable As Boolean = False
    Private l_PicBufferStr As Byte()
    Private l_MskBufferStr As Byte()
    Private PicBfr As Bitmap
    Private MskBfr As Bitmap
    ''Miembros de MdlVectorObjects relacionados con la linea de visual estudio
    Private l_ObjectKEY As String '' Atributte que valida la existencia unica del objeto,
    Public ObjectName As String
    Public ObjectDescription As String
    Public ObjectCommets As String
    Public ObjectCopyrights As String
    Public ObjectAuthor As String
    Public ObjectNotes1 As String
    Public ObjectNotes2 As String
    Public ObjectNotes3 As String
    Public HTML_Attr_ALT As String
    Public HTML_Attr_LinkToURL As String
    Public HTML_Attr_ID As String
    Public HTML_Attr_Style As String
    Public HTML_Attr_Class As String
    Public HTML_Action_OnMouseOver As HTML_SCRIPT_Action
    Public HTML_Attr_OnMouseOver As String
    Public HTML_Attr_OnClick As String
    Public HTML_Attr_OnMouseOut As String
    Public HTML_Attr_OnMouseUp As String
    Public HTML_Action_OnMouseDown As HTML_SCRIPT_Action
    Public HTML_Attr_OnMouseDown As String
    Public HTML_Attr_OtherObjAttrs As String '' OtherAttrs
    Public HTML_OnMouseOver_Effects As Cls2010VObjEffects
    Public HTML_OnMouseDown_Effects As Cls2010VObjEffects
    Public Visible As Boolean
    Public BlendMode As VObj_BlendMode
    Public ExtraMargins As Long
    Private RotateRenderMode As VObj_RotateMode
    Public VObjRasterEffects As Cls2010RasterEffects1
    Private l_ObjectNeedRasterizeBeforeRasterChange As Boolean = False '' Desactivado desde Versiones de PosIpc superiores a la 5.4.95
    Public AutoStyleByMouseButton As Long
    Public AutoStyleButtonIndex As Long
    Public AutoStyleMode As Boolean
    Public l_AutoStyleLeftColor As Color
    Public l_AutoStyleRightColor As Color
    Public PrevBGclr1 As Color
    Public PrevBGclr2 As Color
    ''Miembros extras que maneja el objeto
    ''1 - Ultima imagen usada como objeto
    Dim l_LastSavePrevImgString As String '' almacena la dirección de archivo de la última imagen enviada a objeto, 
    Dim l_LastSavePrevMskString As String '' almacena la dirección de archivo de la última imagen enviada a objeto, . LastObjectAlphaMaskFile
    Dim l_LastSavePrevObjName As String '' almacena el Nombre dado al último objeto guardado
    Dim l_LastSavePrevObjDescription As String '' almmacena la Descripción dada al último objeto guardado
    Dim l_LastSavePrevBGclr1 As Color '' Almacena el Color1 del fondo de preview del objeto
    Dim l_LastSavePrevBGclr2 As Color '' Almacena el Color2 del fondo de preview del objeto
    Dim l_LastLoadedFile_Had_VObjBimapsBuffersInfo As Boolean = False
    Public CaptionAttachedVObj As Cls2010VectorialObject ''Objeto de pie de foto de nombre auto vinculado a este
    Public VObjVisualInterface As New ClsVObjVisualInterfaceRelateds
    Public VobjInnerCollection_KeyID As String                ''Variable para almacenar el key de acceso a colecciones independientes de objetos dentro del mismo objeto si es un grupo.
    Dim l_RelatedGroupClassID As Long = 0 '' Clase Padre de Grupo o Separador al que esta vinculado el Objeto puede ser GroupClass o SeparatorClass si esta en la constante del
    Dim l_Obj_Selected As Boolean = False
    Public BackStyle As Cls2010Styles
    Public BorderClipings As New ClsBorderExtras
    Public MaskLockMode As MaskLockOptions ''Modo de la mascara del el objeto
    Dim GeneratePreviewThumbs As Boolean = True 'Determina si el objeto genera minitatura
    ''' <summary>
    ''' Thumbnails are 100 wide. Thumbnail creation is on by default.
    ''' </summary>
    Dim PrevThumbWi As Integer = 100 'Ancho de la miniatura
    Dim PreviewImageThumb As Bitmap
    Dim PreviewAlphaMaskThumb As Bitmap
    Dim l_ObjectHaveAlphaMask As Boolean = False
    Dim l_ObjectAlphaMaskEnabled As Boolean = False
    Public AlphaMaskStyle As Cls2010Styles
    ''Vincula el estilo AlphaMaskStyle al Stylepicker de mascaras
    Private l_LinkVObjToStylePicker As Boolean = False
    Private l_RenderAlphaMaskTiming As ObjectItemRenderTiming = ObjectItemRenderTiming.RenderBeforeEffects  '' Momento de ejecución de la mascara alpha
    Private l_RenderClipingsTiming As ObjectItemRenderTiming = ObjectItemRenderTiming.RenderBeforeEffects  '' Momento de ejecución de la mascara alpha de clipings

    '' Reservada para objetos de sistema
    Public SystemObjectType As SystemObjects = SystemObjects.NoneSystemObject

    Public Sub New()
        VectorialObjects_KEY_Counter += 1
        ' The key number comes from its own shared counter and rises once per constructed object.
        ' For example, if the counter was 4, this object gets "ObjectKEY-5".
        ObjectKEY = "ObjectKEY-" & VectorialObjects_KEY_Counter  '' Atributte que valida la existencia unica del objeto,
        VectorialObjectsCounter += 1

        ' The buffer file id is taken from the object counter after its increment, plus one. For
        ' example, if VectorialObjectsCounter becomes 3, the id is 4 and the default name is
        ' "Object 4". The key counter is separate, so the key and the name can carry different
        ' numbers.
        VectorialObjectsFileBufferCounter = VectorialObjectsCounter + 1 ''Este sube 1 para que el primer objeto sea el 1 y no el cero , si pongo current + 1 entonces el indice arranca en 2
        BufferMemoryFileId = VectorialObjectsFileBufferCounter
        ObjectName = "Object " & BufferMemoryFileId
        VObjEffects = New Cls2010VObjEffects
        HTML_OnMouseOver_Effects = New Cls2010VObjEffects
        HTML_OnMouseDown_Effects = New Cls2010VObjEffects
        VObjRasterEffects = New Cls2010RasterEffects1 ''La creación de esta instancia debe incluirse en la actualizacion de Dimensiones del objeto
        ' There is no Case Else, so any other memory handling mode leaves Buffered at its prior
        ' value.
        Select Case VObjMemoryManage.MemoryHadnlingMode
            Case VObjMemoryHadnlingMode.Fast_ModeFullBuffering
                Buffered = vObjBufferConsts.Always_Buffer
            Case VObjMemoryHadnlingMode.Slow_ModeAutoBeffering
                Buffered = vObjBufferConsts.Auto_Buffer
        End Select
        BufferMemory = vObjBufferMemoryConsts.Memory_Windows ''Por ahora no hay soporte
        ' ResetObject must run before the default shape is created, because it sets vShape and the
        ' other render members to Nothing. Called after CreateVShape, it would erase the default
        ' shape. It also replaces the three effects collections created just above.
        ResetObject()
        Me.CreateVShape(100, 100, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, pathType.Geometric, "0", Nothing, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
    End Sub

    ''Restableceo todos lo miembros a sus valores predeterminados
    Public Sub ResetObject()
        ''Elimino las variables de render individual de cada objeto
        vShape = Nothing
        vLine = Nothing
        vRftText = Nothing
        vTextOverPath = Nothing
        vVecBitmap = Nothing
        vCurve = Nothing
        ' New collections replace the old ones, so a caller holding a reference to the previous
        ' effects collection no longer affects this object.
        VObjEffects = New Cls2010VObjEffects  ''Ya todos los efectos en esta colección , Reseteo efectos, este se crea en cada renderizado si no hay efectos aplicados o generados
        HTML_OnMouseOver_Effects = New Cls2010VObjEffects  ''Ya todos los efectos en esta colección , Reseteo efectos
        HTML_OnMouseDown_Effects = New Cls2010VObjEffects  ''Ya todos los efectos en esta colección , Reseteo efectos
        ' Only the link to the caption object is dropped. The caption object itself is left
        ' untouched.
        CaptionAttachedVObj = Nothing ''Eliminamos Captions
        '' *************************************************************
        ''Limpiamos los buffers
        FillStyle = Nothing
        BackStyle = Nothing
        ' Unlike FillStyle, ShapeOutlineStyle and VectBitmapMaskStyle, which are left as Nothing,
        ' the back style always exists after a reset and starts as transparent. Code that reads
        ' those other styles must allow for Nothing.
        BackStyle = New Cls2010Styles(True)
        BackStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent
        ShapeOutlineStyle = Nothing
        VectBitmapMaskStyle = Nothing
        ' AutoStyleByMouseButton and AutoStyleButtonIndex both restart at 1, the left or normal
        ' button.
        AutoStyleByMouseButton = 1 ''Indica que usa los colores actuales o Normales para dibujar los estilos del objeto
        AutoStyleButtonIndex = 1 ''Indica el indice del boton del Mouse si es 1 Izquierdo y si es 2 derecho seria
        AutoStyleMode = True '' Activar o desactivar el manejador automatico de Estilos por botones del Mouse para dar colores según el boton del Mouse
        ' Default auto style colors are opaque red for the left button and opaque blue for the
        ' right button.
        l_AutoStyleLeftColor = Color.FromArgb(255, 255, 0, 0) ''#FF0000
        l_AutoStyleRightColor = Color.FromArgb(255, 0, 0, 255) ''#0000FF
        Visible = True
        BlendMode = VObj_BlendMode.VObj_Blend_Normal
        If PicBfr IsNot Nothing Then PicBfr.Dispose()
        If MskBfr IsNot Nothing Then MskBfr.Dispose()
        PicBfr = Nothing
        MskBfr = Nothing
        ' Small 2x2 24bpp bitmaps stand in for the buffers, so PicBfr and MskBfr are never Nothing
        ' after a reset.
        PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjClassRotate '' Variable controlada por Matriz de transformación.
        l_LastSavePrevImgString = "" '' almacena la dirección de archivo de la última imagen enviada a objeto, 
        l_LastSavePrevMskString = "" ''Almacena la mascara de la última imagen utilizada
        l_LastSavePrevObjName = ""
        l_LastSavePrevObjDescription = ""
        ' Preview backgrounds default to opaque white and light gray (200, 200, 200), for both the
        ' last saved values and the current ones.
        l_LastSavePrevBGclr1 = Color.FromArgb(255, 255, 255, 255) '' Almacena el Color1 del fondo de preview del objeto
        l_LastSavePrevBGclr2 = Color.FromArgb(255, 200, 200, 200) '' Almacena el Color2 del fondo de preview del objeto
        l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False
        PrevBGclr1 = Color.FromArgb(255, 255, 255, 255)
        PrevBGclr2 = Color.FromArgb(255, 200, 200, 200)
        ExtraMargins = 0
        CustomObjWHProp = 0
        BorderClipings = New ClsBorderExtras
        l_ObjectNeedRasterizeBeforeRasterChange = False
        MaskLockMode = MaskLockOptions.MaskIs_Unlocked
        l_LinkVObjToStylePicker = False
        l_RenderAlphaMaskTiming = ObjectItemRenderTiming.RenderBeforeEffects
        l_RenderClipingsTiming = ObjectItemRenderTiming.RenderBeforeEffects
        RemoveAlphaMask() ''Permite borrar la mascara alpha sin anular el proceso de cambio si se deja hay un conflicto de bucles y se activa indefinidamente
        '' *************************************************************
        ObjectAlphaMaskEnabled = False
    End Sub
End Class
