' A user control that previews one active style and opens a drop-down editor for it, either on its
' own or bound to a CtlPPPImager's selected object. Its shared state is the active style pointer.
' It starts as DefaultIdleStyle, becomes a new style filled from the selected object's fill or
' outline when hooked to an imager, or points straight at a caller's style through
' HookToStyleClass. Imager events re-run LinkToPPPImagerActiveSelectedStyle, which hides the
' drop-down, picks the pointer and redraws the preview. When the drop-down reports an edit,
' UpdateDesObjStyle pushes the style back to the imager, raises NewStyleSelected and redraws.
Imports System.Drawing.Imaging

Public Class CtlStylePicker

    'Este es un control de propositos especiales de seleccion
    'y edicion de estilo; asi como de escoger distintos tipos de estilos;
    'Como la finalidad es la de generar controles que se amarren a los diferentes
    'elementos de valor en PosDron2010; este control siempre y cuando este amarrado
    'a un control GPPPImager; siempre ira amarrado a diferente estilos y colores
    'por temas de Fill o Outline de la imagen seleccionada de PosDron2010

    '//Variable que se utilizan para sistema de ventanas flotantes de usuario como este
    Public AdvancedAutoPopuoLocation As Boolean = True
    'Estilo por defecto cuando esta no Linkada a ningun grafico
    Public DefaultIdleStyle As Cls2010Styles
    'Puntero del Estilo Activo
    Private l_ActiveStylePointer As Cls2010Styles

    'Variable para bascula apertura/Cierre del DropDown
    Private DropDown_Toogle As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so the handlers below are attached to whichever imager is assigned;
    ''' setting it to Nothing detaches them, so a released imager no longer drives this control.
    ''' </summary>
    Private WithEvents l_ActivePPPImageControlPoiner As CtlPPPImager

    Public Enum HookStyleMode
        HookToFillStyle = 0
        HookToOutlineStyle = 1
    End Enum
    ''' <summary>
    ''' Not set in the constructor, so it holds HookToFillStyle (0) until HookToPPPImager chooses
    ''' otherwise.
    ''' </summary>
    Private l_HookStyleMode As HookStyleMode
    'Control de ventana flotante Relacionado
    Private l_RelatedDropDown As FrmStylePickerDropDown
    'Indica si el boton del control ya esta reflejado
    Private l_OpenDropdownButtonImageFilppedY As Boolean = False

    ''' <summary>
    ''' Raised from UpdateDesObjStyle after every confirmed edit, whether or not an imager received
    ''' the style.
    ''' </summary>
    Public Event NewStyleSelected(ByRef l_NewStyle As Cls2010Styles)

    Public Sub New()
        
        ' Llamada necesaria al Diseñador.
        InitializeComponent()

        ' One drop-down is created per picker and lives as long as it does, which is why the
        ' directory and path properties below can simply forward to it at any time after
        ' construction.
        l_RelatedDropDown = New FrmStylePickerDropDown

        ' The idle style is opaque solid white, and the active pointer falls back to this same
        ' instance whenever nothing usable is linked.
        DefaultIdleStyle = New Cls2010Styles(True)
        DefaultIdleStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        DefaultIdleStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

        l_ActiveStylePointer = DefaultIdleStyle
        RefreshStylePreview()


    End Sub

  
    Public Sub RefreshStylePreview()
        Dim l_GdiPlusDraw As New Cls2010GdiPlusDraw

        ' A new bitmap is made on every refresh so the background always matches the preview box's
        ' current size.
        Dim l_Bitmap As New Bitmap(PicStylePrev.Width, PicStylePrev.Height, PixelFormat.Format32bppRgb)
        l_GdiPlusDraw.SetImageBitmap(l_Bitmap)
        l_GdiPlusDraw.DrawTransparentBG_Bmp(0, 0, l_Bitmap.Width, l_Bitmap.Height, 1, 20, 20, Nothing, Nothing, 0, 0)
        l_GdiPlusDraw = Nothing
        Dim l_OldBackground As Image = PicStylePrev.BackgroundImage
        PicStylePrev.BackgroundImage = l_Bitmap
        ' The old background is disposed only after the new one is assigned, so the box never
        ' holds a disposed image.
        If l_OldBackground IsNot Nothing Then l_OldBackground.Dispose()
        l_Bitmap = Nothing

        ' The preview size is written into the style before GetStylePreview, so the image it
        ' returns fits the box.
        l_ActiveStylePointer.PrevImageW = PicStylePrev.Width
        l_ActiveStylePointer.PrevImageH = PicStylePrev.Height
        PicStylePrev.Image = l_ActiveStylePointer.GetStylePreview(True, False)

    End Sub

    'Propiedad para almacenar el ultimo direcotrio de gradientes utilizado en el control
    Public Property DropDownDefGradientsDir() As String
        Get
            Return l_RelatedDropDown.DialogDefGradientsDir
        End Get
        Set(ByVal value As String)
            l_RelatedDropDown.DialogDefGradientsDir = value
        End Set
    End Property
    'Propiedad para almacenar el ultimo direcotrio de patrones utilizado en el control
    Public Property DropDownDefPatternsDir() As String
        Get
            Return l_RelatedDropDown.DialogDefPatternsDir
        End Get
        Set(ByVal value As String)
            l_RelatedDropDown.DialogDefPatternsDir = value
        End Set
    End Property
    'Propiedad para almacenar el ultimo direcotrio de estilos utilizado en el control
    Public Property DropDownDefStyleDir() As String
        Get
            Return l_RelatedDropDown.DialogDefStylesDir
        End Get
        Set(ByVal value As String)
            l_RelatedDropDown.DialogDefStylesDir = value
        End Set
    End Property

    Public Property GradientColorSetBrowsePath() As String
        Get
            Return l_RelatedDropDown.GradientColorSetBrowsePath
        End Get
        Set(ByVal value As String)
            l_RelatedDropDown.GradientColorSetBrowsePath = value
        End Set
    End Property
    Public Property GradientColorSetBrowseRootPath() As String
        Get
            Return l_RelatedDropDown.GradientColorSetBrowseRootPath
        End Get
        Set(ByVal value As String)
            l_RelatedDropDown.GradientColorSetBrowseRootPath = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the imager and mode first, because LinkToPPPImagerActiveSelectedStyle reads both; it
    ''' is told to refresh and then may refresh again here.
    ''' </summary>
    Public Sub HookToPPPImager(ByRef l_PPPImageControl As CtlPPPImager, _
                        Optional ByVal HookToStyle As HookStyleMode = HookStyleMode.HookToFillStyle, _
                        Optional ByVal RefreshControlPreview As Boolean = True)


        l_ActivePPPImageControlPoiner = l_PPPImageControl
        l_HookStyleMode = HookToStyle
        LinkToPPPImagerActiveSelectedStyle(True)
        If RefreshControlPreview Then RefreshStylePreview()

    End Sub
    ''' <summary>
    ''' Drops the imager, which also stops its events, and returns to the idle style.
    ''' </summary>
    Public Sub RelasePPPImager(Optional ByVal RefreshControlPreview As Boolean = True)

        l_ActivePPPImageControlPoiner = Nothing
        l_ActiveStylePointer = DefaultIdleStyle
        If RefreshControlPreview Then RefreshStylePreview()

    End Sub
    ''' <summary>
    ''' Decides what the active pointer refers to. With AlwaysHookToIdleStyle, without an imager, or
    ''' for a non-shape in outline mode, it is DefaultIdleStyle. With a selected object that allows
    ''' linking, it is a new Cls2010Styles passed to CloneStyleTo on the object's fill or outline
    ''' style, rather than the object's own instance.
    ''' </summary>
    Public Sub LinkToPPPImagerActiveSelectedStyle(Optional ByVal RefreshControlPreview As Boolean = True, _
                                                    Optional ByVal AlwaysHookToIdleStyle As Boolean = False)

        ' The drop-down is hidden first so it never stays open over a style that is about to be
        ' swapped.
        l_RelatedDropDown.Hide() 'Oculta el stylePicker

        If Not AlwaysHookToIdleStyle Then
            If l_ActivePPPImageControlPoiner IsNot Nothing Then
                ' AndAlso keeps ActiveVObjRef from being read when nothing is selected.
                If l_ActivePPPImageControlPoiner.SelectedObjectsCount > 0 AndAlso l_ActivePPPImageControlPoiner.ActiveVObjRef.LinkVObjToStylePicker Then
                    'Si la imagen de objeyos heredera esta disponible

                    Select Case l_HookStyleMode

                        Case HookStyleMode.HookToFillStyle
                            l_ActiveStylePointer = New Cls2010Styles(True)
                            l_ActivePPPImageControlPoiner.ActiveVObjRef.FillStyle.CloneStyleTo(l_ActiveStylePointer)

                        Case HookStyleMode.HookToOutlineStyle
                            ' Only shapes have an outline style here; any other object type shows
                            ' the idle style in outline mode.
                            If l_ActivePPPImageControlPoiner.ActiveVObjRef.ObjectType = SelectionObjectType.type_Shape Then
                                l_ActiveStylePointer = New Cls2010Styles(True)
                                l_ActivePPPImageControlPoiner.ActiveVObjRef.ShapeOutlineStyle.CloneStyleTo(l_ActiveStylePointer)
                            Else
                                l_ActiveStylePointer = DefaultIdleStyle
                            End If

                    End Select

                Else

                    ' With no usable selection this falls back to the idle style and redraws at
                    ' once, before the optional refresh at the end.
                    RelaseStyleClass(True)

                End If
            Else

                l_ActiveStylePointer = DefaultIdleStyle

            End If
        Else
            l_ActiveStylePointer = DefaultIdleStyle
        End If

        If RefreshControlPreview Then RefreshStylePreview()


    End Sub

    ''' <summary>
    ''' Unlike the imager path, the pointer refers to the caller's own object, not a new one. Any
    ''' imager link is cleared so its events no longer replace this style.
    ''' </summary>
    Public Sub HookToStyleClass(ByRef l_StyleClass As Cls2010Styles, _
                                        Optional ByVal RefreshControlPreview As Boolean = True)


        l_ActivePPPImageControlPoiner = Nothing
        l_ActiveStylePointer = l_StyleClass

        If RefreshControlPreview Then RefreshStylePreview()

    End Sub
    Public Sub RelaseStyleClass(Optional ByVal RefreshControlPreview As Boolean = True)

        l_ActiveStylePointer = DefaultIdleStyle

        If RefreshControlPreview Then RefreshStylePreview()

    End Sub

    ''' <summary>
    ''' After the imager renders an object, the preview is redrawn without relinking, so the pointer
    ''' is unchanged.
    ''' </summary>
    Private Sub l_ActivePPPImageControlPoiner_ObjectWasRender(ByRef l_RenderedObject As Cls2010VectorialObject) Handles l_ActivePPPImageControlPoiner.ObjectWasRender
        RefreshStylePreview()
    End Sub

    Private Sub l_ActivePPPImageControlPoiner_ActiveEditingToolChanged() Handles l_ActivePPPImageControlPoiner.ActiveEditingToolChanged
        ' Passing RasterDrawingToolIsActive as AlwaysHookToIdleStyle makes the picker show the
        ' idle style while a raster tool is active. The same rule is used by the three handlers
        ' that follow.
        LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
    End Sub
    Private Sub l_ActivePPPImageControlPoiner_ActiveObjectChanged() Handles l_ActivePPPImageControlPoiner.ActiveObjectChanged
        LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
    End Sub
    Private Sub l_ActivePPPImageControlPoiner_SelectedObjectsCountChanged(ByVal CurSelectedObjectCount As Integer) Handles l_ActivePPPImageControlPoiner.SelectedObjectsCountChanged
        LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
    End Sub
    ''' <summary>
    ''' Fill changes are ignored in outline mode, and the outline handler below ignores them in fill
    ''' mode, so only the watched style causes a relink.
    ''' </summary>
    Private Sub l_ActivePPPImageControlPoiner_ActiveSelectedVObjFillStyleChanged() Handles l_ActivePPPImageControlPoiner.ActiveSelectedVObjFillStyleChanged
        If l_HookStyleMode = HookStyleMode.HookToFillStyle Then
            LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
        End If
    End Sub

    Private Sub l_ActivePPPImageControlPoiner_ActiveSelectedVObjOutlineStyleChanged() Handles l_ActivePPPImageControlPoiner.ActiveSelectedVObjOutlineStyleChanged
        If l_HookStyleMode = HookStyleMode.HookToOutlineStyle Then
            LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
        End If
    End Sub

    ''' <summary>
    ''' Applies the active style to the imager's selection only when an imager is linked, an image
    ''' is loaded, something is selected and no raster tool is active. The event and the redraw
    ''' happen in every case.
    ''' </summary>
    Public Sub UpdateDesObjStyle()

        If l_ActivePPPImageControlPoiner IsNot Nothing Then
            If l_ActivePPPImageControlPoiner.ImageIsLoadedInTheOntrol And l_ActivePPPImageControlPoiner.SelectedObjectsCount > 0 Then
                If Not l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive Then
                    ' l_HookStyleMode tells the imager whether the style goes to the fill or the
                    ' outline.
                    l_ActivePPPImageControlPoiner.SetObjectStyle(l_ActiveStylePointer, l_HookStyleMode, True, True, True)
                End If
            End If
        End If
        RaiseEvent NewStyleSelected(l_ActiveStylePointer)
        RefreshStylePreview()

    End Sub


    ''' <summary>
    ''' It always returns True, so the callers below always pass this control to EditStyle as the
    ''' preview target.
    ''' </summary>
    Private Function RunAutoPreviewMode() As Boolean

        RunAutoPreviewMode = True

    End Function

    ''' <summary>
    ''' Tries positions in order: below the control, above it, to its left at its top, then above
    ''' and to its left. The first one FormIsOutOfScreen accepts is kept, and
    ''' MoveFormIntoScreenBounds handles any that remain. Example: a control at screen y=700, 30
    ''' high, with a 200-high drop-down, first tries top 730, then top 700-200=500.
    ''' </summary>
    Private Function AutoSetPopuoLocation()

        l_RelatedDropDown.Location = PointToScreen(New Point(0, Me.Height))


        'Este codigo se ejecuta en tiempo real para evaluar donde colocar el StylePicker de acuerdo al lugar del control
        If AdvancedAutoPopuoLocation Then
            If FormIsOutOfScreen(l_RelatedDropDown) Then
                l_RelatedDropDown.Location = PointToScreen(New Point(0, 0))
                l_RelatedDropDown.Top = l_RelatedDropDown.Top - l_RelatedDropDown.Height
            End If
            If FormIsOutOfScreen(l_RelatedDropDown) Then
                l_RelatedDropDown.Location = PointToScreen(New Point(0, 0))
                l_RelatedDropDown.Left = l_RelatedDropDown.Left - l_RelatedDropDown.Width
            End If
            If FormIsOutOfScreen(l_RelatedDropDown) Then
                l_RelatedDropDown.Location = PointToScreen(New Point(0, Me.Height))
                l_RelatedDropDown.Top = l_RelatedDropDown.Top - l_RelatedDropDown.Height
                l_RelatedDropDown.Left = l_RelatedDropDown.Left - l_RelatedDropDown.Width
            End If
        End If
        If FormIsOutOfScreen(l_RelatedDropDown) Then
            MoveFormIntoScreenBounds(l_RelatedDropDown)
        End If

    End Function


    ''' <summary>
    ''' Runs for both the button and the preview box, and opens EditStyle with mode 0. Positioning
    ''' runs before the toggle check, so it also happens when closing.
    ''' </summary>
    Private Sub BtnSelectStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicStylePrev.Click, BtnSelectStyle.Click

        AutoSetPopuoLocation()
        If DropDown_Toogle = False Then 'Debe Abrirlo

            DropDown_Toogle = True
            ' The flag keeps the arrow image flips paired, so it is never flipped twice in the
            ' same direction.
            If l_OpenDropdownButtonImageFilppedY = False Then
                BtnSelectStyle.Image.RotateFlip(RotateFlipType.RotateNoneFlipY)
                l_OpenDropdownButtonImageFilppedY = True
            End If

            ' The toggle stays True after EditStyle returns; the next click takes the close branch
            ' unless Toogle_CloseDropDown resets it first.
            Dim l_EditResult As FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult = _
                l_RelatedDropDown.EditStyle(l_ActiveStylePointer, 0, Me.ParentForm, If(RunAutoPreviewMode, Me, Nothing), l_ActivePPPImageControlPoiner)
            Select Case l_EditResult
                Case FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult.StyleWasEdit
                    UpdateDesObjStyle()
                Case Else
                    ExceuteOtherEdit(l_EditResult)
            End Select


        Else ' Debe Cerrarlo

            DropDown_Toogle = False
            If l_OpenDropdownButtonImageFilppedY = True Then
                BtnSelectStyle.Image.RotateFlip(RotateFlipType.RotateNoneFlipY)
                l_OpenDropdownButtonImageFilppedY = False
            End If
            l_RelatedDropDown.Hide()

        End If


    End Sub
    ''' <summary>
    ''' Resets the toggle and arrow without hiding the drop-down, and refreshes the button so the
    ''' flipped image shows at once.
    ''' </summary>
    Public Sub Toogle_CloseDropDown()

        DropDown_Toogle = False
        If l_OpenDropdownButtonImageFilppedY = True Then
            BtnSelectStyle.Image.RotateFlip(RotateFlipType.RotateNoneFlipY)
            l_OpenDropdownButtonImageFilppedY = False
            BtnSelectStyle.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Does the same as the select button but opens EditStyle with mode 1.
    ''' </summary>
    Private Sub PicStylePrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEditStyle.Click

        AutoSetPopuoLocation()
        If DropDown_Toogle = False Then 'Debe Abrirlo

            DropDown_Toogle = True
            If l_OpenDropdownButtonImageFilppedY = False Then
                BtnSelectStyle.Image.RotateFlip(RotateFlipType.RotateNoneFlipY)
                l_OpenDropdownButtonImageFilppedY = True
            End If


            Dim l_EditResult As FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult = _
                l_RelatedDropDown.EditStyle(l_ActiveStylePointer, 1, Me.ParentForm, If(RunAutoPreviewMode, Me, Nothing), l_ActivePPPImageControlPoiner)
            Select Case l_EditResult
                Case FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult.StyleWasEdit
                    UpdateDesObjStyle()
                Case Else
                    ExceuteOtherEdit(l_EditResult)
            End Select

        Else ' Debe Cerrarlo

            DropDown_Toogle = False
            If l_OpenDropdownButtonImageFilppedY = True Then
                BtnSelectStyle.Image.RotateFlip(RotateFlipType.RotateNoneFlipY)
                l_OpenDropdownButtonImageFilppedY = False
            End If

            l_RelatedDropDown.Hide()

        End If


    End Sub

    Private Sub ExceuteOtherEdit(ByVal OtherEditType As FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult)

    End Sub

    ''' <summary>
    ''' Returns the pointer itself, which is DefaultIdleStyle, a style created while linking to an
    ''' imager, or the caller's own object from HookToStyleClass.
    ''' </summary>
    Public ReadOnly Property ActiveStyle() As Cls2010Styles
        Get
            Return l_ActiveStylePointer
        End Get
    End Property

End Class
