''' <summary>
''' The program's main window. It holds the canvas with its history list, layers panel and fill and
''' outline style pickers, answers what the canvas asks of its host, and reaches each job from the
''' menus and the tool strip. Menu items are named "Mnu" and their text without "&amp;", dots and
''' spaces; the items made from an enum are named "Mnu" and the member.
''' </summary>
Public Class FrmMain

    ''' <summary>
    ''' The flood and magic fills take their feather, opacity, density and blend mode from this
    ''' object: a plain new one, with no feather, full opacity and density and the normal blend.
    ''' </summary>
    Private FloodFillProperties As New Cls2010VectorialObject
    ''' <summary>
    ''' The file the canvas edits, "" until one is opened or saved.
    ''' </summary>
    Private InEditFilePath As String = ""
    Private MnuUndo As ToolStripMenuItem
    Private MnuRedo As ToolStripMenuItem

    ''' <summary>
    ''' The raster actions by family, as RasterActionType numbers them. The overlays and the area
    ''' clearing (1000-1101) are the canvas's own steps and get no item.
    ''' </summary>
    Private Shared ReadOnly RasterFamilies As (Caption As String, FromValue As Integer, ToValue As Integer)() = _
        {("&Colour", 0, 99), ("&Sharpen", 100, 119), ("&Blur", 120, 199), ("&Noise, Red Eye and Edges", 200, 999), ("&Advanced", 2000, 4999), ("&Transforms", 5000, 5999)}

    Public Sub New()
        InitializeComponent()

        MnuUndo = Item("&Undo", Keys.Control Or Keys.Z, Sub() Imager.HistoryUndo())
        MnuRedo = Item("&Redo", Keys.Control Or Keys.Y, Sub() Imager.HistoryRedo())

        MnuFile.DropDownItems.AddRange({Item("&New...", Keys.Control Or Keys.N, AddressOf NewImage),
                                        Item("&Open...", Keys.Control Or Keys.O, Sub() Imager.LoadImageFromFile()),
                                        Item("&Save", Keys.Control Or Keys.S, Sub() SaveImage()),
                                        Item("Save &As...", Keys.Control Or Keys.Shift Or Keys.S, Sub() Imager.SaveAsImageToFile(InEditFilePath)),
                                        Item("Project &Password...", Keys.None, AddressOf SetProjectPassword),
                                        New ToolStripSeparator,
                                        Item("E&xit", Keys.None, AddressOf Close)})

        ' Delete and Ctrl+A are the canvas's own keys, so their items have no shortcut.
        MnuEdit.DropDownItems.AddRange({MnuUndo, MnuRedo, New ToolStripSeparator,
                                        Item("Cu&t", Keys.Control Or Keys.X, Sub() Imager.Cut()),
                                        Item("&Copy", Keys.Control Or Keys.C, Sub() Imager.Copy()),
                                        Item("Copy &Merged", Keys.Control Or Keys.Shift Or Keys.C, Sub() Imager.CopyMerged()),
                                        Item("&Paste as Object", Keys.Control Or Keys.V, Sub() Imager.PasteIntoCurrentImage(StyleOf(PickerFill))),
                                        Item("Paste as &Selection", Keys.Control Or Keys.Shift Or Keys.V, Sub() Imager.PasteAsNewOutlinedSelection()),
                                        Item("Paste &into Selection", Keys.Control Or Keys.Alt Or Keys.V, Sub() Imager.PasteIntoCurrentSelectedArea()),
                                        Item("Copy Object Properties", Keys.None, Sub() Imager.CopyProperties()),
                                        Item("Paste Object Properties", Keys.None, Sub() Imager.PasteObjectProperties()),
                                        Item("&Delete", Keys.None, Sub() Imager.PreformDefualtDeleteAction()),
                                        New ToolStripSeparator,
                                        Item("Select &All", Keys.None, Sub() Imager.SelectAllArea()),
                                        Item("Select &None", Keys.Control Or Keys.D, Sub() Imager.SelectNoneArea()),
                                        Item("In&vert Selection", Keys.Control Or Keys.Shift Or Keys.I, Sub() Imager.SelectionInvert()),
                                        New ToolStripSeparator,
                                        Item("C&rop", Keys.None, Sub() Imager.ApplyCrop()),
                                        Item("Crop to Se&lection", Keys.None, Sub() Imager.CropSelectedArea()),
                                        Item("Auto-&trim", Keys.None, Sub() Imager.AutoTrimImage())})

        MnuImage.DropDownItems.AddRange({Item("&Resize...", Keys.None, Sub() Imager.Resize_ViaUserInterface()),
                                         Item("&Canvas Size...", Keys.None, Sub() Imager.AdjustBoardSizeAndResolution_ViaUserInterface(StyleOf(PickerFill), StyleOf(PickerOutline))),
                                         Item("R&otate...", Keys.None, Sub() Imager.ApplyActionWithMiniPreviewViaUserInterface(MiniPreviewOnlyActionType.Rotate)),
                                         New ToolStripSeparator})
        For Each l_Family In RasterFamilies
            Dim l_From As Integer = l_Family.FromValue, l_To As Integer = l_Family.ToValue
            Dim l_FamilyItem As New ToolStripMenuItem(l_Family.Caption)
            l_FamilyItem.DropDownItems.AddRange(EnumItems(Of CtlPPPImager.RasterActionType)(Function(a) a >= l_From And a <= l_To, Sub(a) Imager.ApplyRasterActionViaUserInterface(a)))
            MnuImage.DropDownItems.Add(l_FamilyItem)
        Next

        Dim l_FlipItem As New ToolStripMenuItem("&Flip")
        l_FlipItem.DropDownItems.AddRange(EnumItems(Of FlipMode)(Nothing, Sub(f) Imager.FlipObject(f)))
        ' The effects dialog has no page for curves: a layer's curves are edited in the layers panel.
        Dim l_EffectsItem As New ToolStripMenuItem("&Effects")
        l_EffectsItem.DropDownItems.AddRange(EnumItems(Of VectorialEffectTypes)(Function(l_Effect) l_Effect <> VectorialEffectTypes.Curves, AddressOf ApplyEffect))
        MnuLayer.DropDownItems.AddRange({Item("&New Layer...", Keys.Control Or Keys.Shift Or Keys.N, AddressOf CtlLayersManage1_CreateNewLayerButtonClicked),
                                         Item("&Clone Layer", Keys.Control Or Keys.J, Sub() Imager.CloneLayer()),
                                         Item("&Delete Layer", Keys.None, Sub()
                                                                              Try
                                                                                  Imager.DeleteActiveAndSelectedObjects()
                                                                              Catch ex As Exception
                                                                                  MsgBox(ex.Message)
                                                                              End Try
                                                                          End Sub),
                                         Item("&Group", Keys.Control Or Keys.G, Sub() Imager.GroupSelectedObjects()),
                                         Item("&Ungroup", Keys.Control Or Keys.Shift Or Keys.G, Sub() Imager.UnGroupSelectedObjects()),
                                         Item("&Rasterize", Keys.None, AddressOf RasterizeLayer),
                                         l_FlipItem, l_EffectsItem})

        MnuView.DropDownItems.AddRange({Item("Zoom &In", Keys.Control Or Keys.Oemplus, Sub() Imager.ZoomIn()),
                                        Item("Zoom &Out", Keys.Control Or Keys.OemMinus, Sub() Imager.ZoomOut()),
                                        Item("&Fit", Keys.Control Or Keys.D0, Sub() Imager.AutoFit()),
                                        Item("&Grid", Keys.Control Or Keys.Oem7, Sub() Imager.Switch_ShowGrid = Not Imager.Switch_ShowGrid),
                                        Item("&Rulers", Keys.Control Or Keys.R, Sub() Imager.Switch_ShowRulers = Not Imager.Switch_ShowRulers),
                                        Item("&Axis Lines", Keys.None, Sub() Imager.Switch_AxisLines = Not Imager.Switch_AxisLines)})

        For Each l_Tool As CtlPPPImager.EditingToolType In [Enum].GetValues(GetType(CtlPPPImager.EditingToolType))
            ' The canvas has no gradient, pattern or texture sampler.
            If l_Tool >= CtlPPPImager.EditingToolType.ToolGradientSampler And l_Tool <= CtlPPPImager.EditingToolType.ToolTextureSampler Then Continue For
            Dim l_Button As New ToolStripButton(Replace(l_Tool.ToString, "Tool", ""))
            l_Button.Name = "TSBtn" & l_Tool.ToString
            l_Button.Tag = l_Tool
            AddHandler l_Button.Click, Sub(s, e) SetTool(CType(CType(s, ToolStripButton).Tag, CtlPPPImager.EditingToolType))
            TSTools.Items.Add(l_Button)
        Next
    End Sub

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplySkin(Me)
        If Me.Text = "" Then Me.Text = ReBrandName
        ' The hooks take the canvas ByRef; in brackets it goes by value, for a WithEvents field
        ' written back would join this form's handlers again after the panels' ones.
        CtlHistoryManage1.HookToPPPImgCtl((Imager))
        PickerFill.HookToPPPImager((Imager), CtlStylePicker.HookStyleMode.HookToFillStyle)
        PickerOutline.HookToPPPImager((Imager), CtlStylePicker.HookStyleMode.HookToOutlineStyle)
        ' The drop-downs list and browse the style, gradient and pattern libraries the other style
        ' pickers are given; a new data folder gets them empty.
        For Each l_Picker As CtlStylePicker In {PickerFill, PickerOutline}
            l_Picker.DropDownDefStyleDir = IO.Directory.CreateDirectory(AppDataRoot & "\Creative Contents\Styles\Misc").FullName
            l_Picker.DropDownDefGradientsDir = IO.Directory.CreateDirectory(AppDataRoot & "\Creative Contents\Gradients\Linear").FullName
            l_Picker.DropDownDefPatternsDir = IO.Directory.CreateDirectory(AppDataRoot & "\Creative Contents\Patterns\Image Based").FullName
        Next
        Imager_ActiveEditingToolChanged()
        AddHandler Application.Idle, AddressOf Application_Idle
    End Sub

    Private Sub FrmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler Application.Idle, AddressOf Application_Idle
    End Sub

    ''' <summary>
    ''' Mono gives back the windows a modal dialog disabled only when the dialog closes, and the
    ''' dialogs here end by hiding; so the last modal dialog still up takes its input back, and
    ''' every open window (the style pickers' drop-downs among them) does once no modal dialog is up.
    ''' </summary>
    Private Sub Application_Idle(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_Forms As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList
        Dim l_TopDialog As Form = l_Forms.LastOrDefault(Function(l_Form) l_Form.Visible AndAlso l_Form.Modal)
        For Each l_Form As Form In l_Forms
            If Not l_Form.Enabled AndAlso (l_TopDialog Is Nothing OrElse l_Form Is l_TopDialog) Then l_Form.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' Asks to save unsaved changes; Cancel, or a save that does not happen, keeps the window open.
    ''' </summary>
    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not Imager.ImageChangedSinceLastSave Then Exit Sub
        Select Case MsgBox("Save the changes to the image?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
            Case MsgBoxResult.Yes
                e.Cancel = Not SaveImage()
            Case MsgBoxResult.Cancel
                e.Cancel = True
        End Select
    End Sub

#Region "Menu jobs"

    Private Function Item(ByVal Text As String, ByVal Shortcut As Keys, ByVal Job As Action, Optional ByVal Name As String = "") As ToolStripMenuItem
        Dim l_Item As New ToolStripMenuItem(Text, Nothing, Sub(s, e) Job())
        l_Item.Name = "Mnu" & If(Name <> "", Name, Replace(Replace(Replace(Text, "&", ""), ".", ""), " ", ""))
        l_Item.ShortcutKeys = Shortcut
        Return l_Item
    End Function

    ''' <summary>
    ''' One item for each member of the enum that Include lets through (all when it is Nothing),
    ''' running Job with that member.
    ''' </summary>
    Private Function EnumItems(Of T)(ByVal Include As Func(Of Integer, Boolean), ByVal Job As Action(Of T)) As ToolStripItem()
        Return (From l_Member As T In [Enum].GetValues(GetType(T)).Cast(Of T)()
                Where Include Is Nothing OrElse Include(Convert.ToInt32(l_Member))
                Select Item(Replace(l_Member.ToString, "_", " "), Keys.None, Sub() Job(l_Member), l_Member.ToString)).ToArray
    End Function

    ''' <summary>
    ''' A copy of the picker's style, for the canvas to keep.
    ''' </summary>
    Private Function StyleOf(ByVal Picker As CtlStylePicker) As Cls2010Styles
        Dim l_Style As Cls2010Styles = Nothing
        Picker.ActiveStyle.CloneStyleTo(l_Style)
        Return l_Style
    End Function

    ''' <summary>
    ''' Asks for the size as "width x height" in pixels and makes a white image of it.
    ''' </summary>
    Private Sub NewImage()
        Dim l_Size() As String = Split(InputBox("Size of the new image in pixels (width x height):", "New Image", "640 x 480"), "x")
        If UBound(l_Size) <> 1 OrElse Not IsNumeric(l_Size(0)) OrElse Not IsNumeric(l_Size(1)) Then Exit Sub
        If Imager.CreateNewImage(CInt(l_Size(0)), CInt(l_Size(1)), Color.White, 255) Then CtlLayersManage1.HookToPPPImgCtl((Imager))
    End Sub

    ''' <summary>
    ''' Saves to the file being edited, or asks for one when there is none. True when it was saved.
    ''' </summary>
    Private Function SaveImage() As Boolean
        If InEditFilePath = "" Then Return Imager.SaveAsImageToFile("")
        Imager.SaveImageToFile(InEditFilePath)
        Return True
    End Function

    ''' <summary>
    ''' Asks for the password that saving puts on the project, and that opening it will ask for.
    ''' Cancel, or an empty box, keeps the password the image has.
    ''' </summary>
    Private Sub SetProjectPassword()
        Dim l_Password As String = PasswordInputBox("Password for the project, asked for when it is opened:", "Project Password")
        If l_Password <> "" Then Imager.PPPImageFilePW = l_Password
    End Sub

    ''' <summary>
    ''' Turns the active layer into pixels, recorded for undo.
    ''' </summary>
    Private Sub RasterizeLayer()
        If Imager.ActiveVObjRef Is Nothing Then Exit Sub
        Imager.AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Rasterize")
        Imager.RasterizeObject(Imager.ActiveVObjRef, True, True)
        Imager.AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A, "Rasterize")
        Imager.RefreshView()
    End Sub

    Private Sub ApplyEffect(ByVal l_Effect As VectorialEffectTypes)
        Imager.ApplyVectorialActionViaUserInterface(l_Effect, StyleOf(PickerFill), StyleOf(PickerOutline))
    End Sub

    Private Sub SetTool(ByVal l_Tool As CtlPPPImager.EditingToolType)
        Imager.ActiveEditingTool = l_Tool
        If l_Tool = CtlPPPImager.EditingToolType.TextOverPath Then Imager.EnableTextOverPathEdit()
    End Sub

#End Region

#Region "What the canvas and the layers panel ask of their host"

    Private Sub Imager_TitleTextChanged(ByVal NewTitle As String) Handles Imager.TitleTextChanged
        Me.Text = NewTitle & " - " & ReBrandName
    End Sub

    Private Sub Imager_InEditFilePath_Changed(ByVal NewInEditFilePath As String) Handles Imager.InEditFilePath_Changed
        InEditFilePath = NewInEditFilePath
    End Sub

    Private Sub Imager_XYCoardsChanged(ByVal l_clsUnits As ClsGeometricUnits) Handles Imager.XYCoardsChanged
        LblXY.Text = Format(l_clsUnits.x_InCurrentUnits, "0.##") & ", " & Format(l_clsUnits.y_InCurrentUnits, "0.##") & " " & l_clsUnits.UnitsName
    End Sub

    Private Sub Imager_WiHeChanged(ByVal l_clsUnitsWiHe As ClsGeometricUnits) Handles Imager.WiHeChanged
        LblWiHe.Text = Format(l_clsUnitsWiHe.x_InCurrentUnits, "0.##") & " x " & Format(l_clsUnitsWiHe.y_InCurrentUnits, "0.##") & " " & l_clsUnitsWiHe.UnitsName
    End Sub

    Private Sub Imager_RefreshUndoRedoButtons(ByVal HistoryCanUndo As Boolean, ByVal HistoryCanRedo As Boolean, ByVal HistoryUndoActionDescription As String, ByVal HistoryRedoActionDescription As String) Handles Imager.RefreshUndoRedoButtons
        MnuUndo.Enabled = HistoryCanUndo
        MnuUndo.ToolTipText = HistoryUndoActionDescription
        MnuRedo.Enabled = HistoryCanRedo
        MnuRedo.ToolTipText = HistoryRedoActionDescription
    End Sub

    ''' <summary>
    ''' The layers panel reads the active layer, so it is hooked again for each image.
    ''' </summary>
    Private Sub Imager_LoadFileFinished(ByVal FileLoaded As Boolean) Handles Imager.LoadFileFinished
        If FileLoaded Then CtlLayersManage1.HookToPPPImgCtl((Imager))
    End Sub

    Private Sub Imager_DragFileToOpen(ByVal l_FilePath() As String) Handles Imager.DragFileToOpen
        Imager.LoadImageFromFile(l_FilePath(0))
    End Sub

    Private Sub Imager_FillStyleNeeded(ByRef pFillStyle As Cls2010Styles) Handles Imager.FillStyleNeeded
        PickerFill.ActiveStyle.CloneStyleTo(pFillStyle)
    End Sub

    Private Sub Imager_OutlineStyleNeeded(ByRef pFillStyle As Cls2010Styles) Handles Imager.OutlineStyleNeeded
        PickerOutline.ActiveStyle.CloneStyleTo(pFillStyle)
    End Sub

    Private Sub Imager_FloodOrMagicFillObjectdNeeded(ByRef pFloodFillPorpObj As Cls2010VectorialObject) Handles Imager.FloodOrMagicFillObjectdNeeded
        pFloodFillPorpObj = FloodFillProperties
    End Sub

    ''' <summary>
    ''' A left click gives the fill picker its colour, a right click the outline picker.
    ''' </summary>
    Private Sub Imager_ColorSamplerPicked(ByVal PickedColor As Color, ByVal MouseRightClicked As Boolean) Handles Imager.ColorSamplerPicked
        Dim l_Picker As CtlStylePicker = If(MouseRightClicked, PickerOutline, PickerFill)
        l_Picker.ActiveStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_Picker.ActiveStyle.PosStyleType_m_SolidColor = PickedColor
        l_Picker.RefreshStylePreview()
    End Sub

    Private Sub Imager_ActiveEditingToolChanged() Handles Imager.ActiveEditingToolChanged
        For Each l_Button As ToolStripButton In TSTools.Items
            l_Button.Checked = (CType(l_Button.Tag, CtlPPPImager.EditingToolType) = Imager.ActiveEditingTool)
        Next
    End Sub

    Private Sub CtlLayersManage1_CreateNewLayerButtonClicked() Handles CtlLayersManage1.CreateNewLayerButtonClicked
        Imager.CreateNewLayer(StyleOf(PickerFill), StyleOf(PickerOutline))
    End Sub

    Private Sub CtlLayersManage1_EditEffect(ByVal l_Effect As VectorialEffectTypes) Handles CtlLayersManage1.EditEffect
        ApplyEffect(l_Effect)
    End Sub

#End Region

End Class
