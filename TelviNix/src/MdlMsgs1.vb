''' <summary>
''' Gathers the English text that the program shows to users (labels, yes/no prompts, error notices
''' and window titles) as module-level values that any code in the project can read without naming
''' the module. Almost every value is a compile-time constant, grouped into regions. The three
''' curve-set strings at the end are ordinary public fields, so they can be reassigned while the
''' program runs. Some texts contain a "~" marker or a vbNewLine break. The module only holds the
''' text and does no formatting, so a marker stays in the text as written unless the code that shows
''' the text replaces it.
''' </summary>
Module MdlMsgs1
#Region " Text Strings"
    ''' <summary>
    ''' Each Word_ value is a bare word or short phrase with no trailing punctuation or line break,
    ''' so it can be joined into longer text as it is.
    ''' </summary>
    Public Const Word_Brightness As String = "Brightness"
    Public Const Word_Contrast As String = "Contrast"
    Public Const Word_Negative As String = "Negative"
    Public Const Word_Intensity As String = "Intensity"
    Public Const Word_Depth As String = "Depth"
    Public Const Word_InvertTexture As String = "Invert Texture"
#End Region

#Region "Edit Messages"
    Public Const Msg_AdjustBoardSizeAndResolution As String = "Adjust Canavs And Resolution"
    Public Const Msg_CropImage As String = "Crop Image"
    Public Const Msg_ResizeImage As String = "Resize Image"
    Public Const Msg_DragFileAsNewObject As String = "Drag Image File"
    ''' <summary>
    ''' The "~" is plain text here. Replace(Msg_SaveModifiedFile, "~", "a.png") gives "a.png has
    ''' been modified", a carriage return and line feed from vbNewLine, then "Save Changes?", which
    ''' a message box shows on two lines. Shown unreplaced, the user sees the tilde.
    ''' </summary>
    Public Const Msg_SaveModifiedFile As String = "~ has been modified" & vbNewLine & "Save Changes?"
#End Region

#Region "Cut/Paste/copy Messages"
    Public Const Msg_Paste As String = "Paste"
    Public Const Msg_PasteAsNewOutlineSelection As String = "Paste as New Area Selection"
    Public Const Msg_PasteIntoCurrentSelection As String = "Paste Into Current Selected Area"
    Public Const Msg_PasteObjectProperties As String = "Paste Object Properties"
    Public Const Msg_Cut As String = "Cut"
    Public Const Msg_Copy As String = "Copy"
    ''' <summary>
    ''' Holds exactly the same text as Msg_Copy, so only the constant name tells the two apart.
    ''' Anything that compares these labels by their text sees them as equal.
    ''' </summary>
    Public Const Msg_CopyMerged As String = "Copy"
#End Region

#Region "Object Edit Messages"
    Public Const Msg_SelectObject As String = "Select Object"
    Public Const Msg_DeObjects As String = "Deselect Objects"
    Public Const Msg_MovetObject As String = "Move Objects"
    Public Const Msg_ResizeObjects As String = "Resize Objects"
    Public Const Msg_FlipObjects As String = "Flip Objects"
    Public Const Msg_RotateObjects As String = "Rotate Objects"
    Public Const Msg_DeleteObjects As String = "Delete Objects"
    Public Const Msg_ClipObject As String = "Clip Object"
    Public Const Msg_CurvePointChanged As String = "Curve Point Change"

    Public Const Msg_GroupSelectObject As String = "Group Selected Objects"
    Public Const Msg_UnGroupSelectObject As String = "Ungroup Selected Objects"
    Public Const Msg_NoSelectedObjectsFound As String = "No Selected Layers/Objects Were Found. Please Select The Desired Layers/Objects And Try Again"

    Public Const Msg_VectorialEffectAddedEdit As String = "Vectorial Effect(s) Added/Edit"
    ''' <summary>
    ''' The marker sits at the start of the text. Replacing "~" with "Shadow" gives "Shadow Effect"
    ''' here and "Toggle Shadow Effect" in the next constant.
    ''' </summary>
    Public Const Msg_ObjectsVectorialEffectsSetOrChange As String = "~ Effect"
    Public Const Msg_ObjectsVectorialEffectsRemove As String = "Toggle ~ Effect"

    Public Const Msg_ObjectCurveSetChanged As String = "Edit Object Curves"
    Public Const Msg_VectorialEffectsRenderSequenceChanged As String = "Vectorial Effects Render Sequence Changed"
    Public Const Msg_StyleBitmapChamge As String = "Change Objects Bitmap"
    Public Const Msg_StyleChange As String = "Change Objects Style"
#End Region

#Region "Control General Messages"
    ''CtlPosImageBox
    Public Const Msg_LoadImageIntoImageBox1 As String = "The selected image aspect ratio does not fit to this picture box." & vbNewLine & _
    "Do you wish to automatically preserve aspect ratio by resize image?"
    ''' <summary>
    ''' Unlike the prompt just above it, this one is a single line with no vbNewLine.
    ''' </summary>
    Public Const Msg_LoadMultiImageIntoImageBox1 As String = "Do you wish to automatically resize the image to fit?"

    ''CtlPosThubmView
    Public Const Msg_CtlPosThubmView_IvalidFileFormat As String = "Ivalid Image File"
    Public Const Msg_CtlPosThubmView_FileAccessDenied As String = "File Access Denied"
    Public Const Msg_CtlPosThubmView_PasswordProtected As String = "Password Protected File"
    Public Const Msg_CtlPosThubmView_FileNotFound As String = "File Not Found"

    ''' <summary>
    ''' The marker here is three tildes in a row. A single Replace of "~~~" with "5" gives "up to 5
    ''' items". Replacing each single "~" with "5" instead gives "up to 555 items", because
    ''' String.Replace substitutes every occurrence.
    ''' </summary>
    Public Const Msg_CtlPreviewDialog_MaxSelectedItemAllowed As String = "Too many items selected. Please select up to ~~~ items only"
#End Region

#Region "File Dialogs"
    ''' <summary>
    ''' The first literal ends with a space before the continuation, so "to" and "this" stay apart
    ''' once the two parts are joined. The &amp; of two literals is a constant expression, so the
    ''' joined text is fixed when the program is compiled.
    ''' </summary>
    Public Const MsgReadOnly1 As String = "Path/File access error – Check if you have permissions to write to " & _
    "this file/directory and that the file that you are trying to save to is a not Read Only or a System File. The saveing of the file has failed."
    ''' <summary>
    ''' As with the other "~" texts, the marker comes first. Substituting "a.png" gives "a.png
    ''' already exists, Do you want to replace it?"
    ''' </summary>
    Public Const MsgFileAlreadyExist As String = "~ already exists, Do you want to replace it?"
    Public Const MsgDeleteFiles As String = "Are you sure you want to delete the file(s)?"

    Public Const Title_StyleBrowseText As String = "Styles Browser"
#End Region

#Region "Color Dialogs"
#End Region

#Region "Tools"
    Public Const Title_Tool_GradientColorSetPicker As String = "Gradient Color Set Picker"
    Public Const Title_Tool_ColorPicker As String = "Color Picker"
    Public Const Title_Tool_ShapePathSelect As String = "Shape/Path Select"
    Public Const Title_Tool_TextureOrPatternPicker As String = "Texture/Pattern Select"
#End Region


#Region "Tools Messages"

    'select area
    Public Const Msg_SelectArea As String = "Select Area"
    Public Const Msg_SelectNoArea As String = "Select None"
    Public Const Msg_SelectionInvert As String = "Selection Invert"
    Public Const Msg_SelectAreaMove As String = "Move Selection"
    Public Const Msg_SelectAreaRotate As String = "Rotate Selection"
    Public Const Msg_SelectAreaResize As String = "Resize Selection"
    Public Const Msg_DeleteSelectedArea As String = "Delete/Clear Selected Area"
    Public Const Msg_CreateFloatSel As String = "Drag Selection Content"
    Public Const Msg_CropSelectedArea1 As String = "Crop Selection"

#End Region

#Region " Layers/Sets Messages"

    Public Const Msg_DefNewLayerName As String = "New Layer"
    Public Const Msg_AddNewLayer As String = "Add New Layer"
    ''' <summary>
    ''' The whole question sits in one literal with no line break, so any wrapping depends on the
    ''' control that displays it.
    ''' </summary>
    Public Const Msg_AddNewLayerAutoFit As String = "The selected image file dimensions are different from the requested layer dimensions. Do you wish to keep the selected image dimensions & aspect ratio?"

    Public Const Msg_DefNewImageName As String = "Background"
    Public Const Msg_CloneLayer As String = "Clone Layer/Object"

    Public Const Msg_OpacityChanged As String = "Opacity Change"
    Public Const Msg_VisibilityChanged As String = "Toggle Layer Visibility"
    Public Const Msg_MaskLockModeChanged As String = "Toggle Layer Mask Lock Mode"
    Public Const Msg_AlphaMaskChanged As String = "Toggle Layer Alpha Mask"
    Public Const Msg_BlendModeChanged As String = "Change Layer Blend Mode"
    Public Const Msg_ChangeObjectPotision As String = "Change Layer/Object Potision"
#End Region

#Region "Drawing History Messages"
    Public Const Msg_DrawLine As String = "Draw Line"
    Public Const Msg_DrawContinuesLines As String = "Continues Lines"
    Public Const Msg_DrawCurve As String = "Draw Curve"
    Public Const Msg_DrawShape As String = "Draw Shape"
    Public Const Msg_ObjectPropertyChange As String = "Object Property Change"
    Public Const Msg_LinePropertyChange As String = "Line(s)/Curve Property Change"
    Public Const Msg_CurveActivePointDeleted As String = "Delete Curve Active Control Point"
    Public Const Msg_ShapePropertyChange As String = "Shape(s) Property Change"
    Public Const Msg_TextPropertyChange As String = "Text(s) Property Change"
    Public Const Msg_TextChanged As String = "Text(s) Changed"
    Public Const Msg_FloodFill As String = "Flood Fill"
#End Region

#Region "Gradient"
    Public Const GBColorSetGraph_Text As String = "Gradient Color Set"
#End Region

#Region "Tool Window Messages"
    Public Const Msg_ControlPointCanNotBeDeleted As String = "The Selected Control Point Cannot Be Deleted"
    Public Const Msg_CurveCanNotBeDeleted As String = "You can't delete this curve (every curves set must have at least one curve)"
    Public Const Msg_DeleteCurve As String = "Are you sure you want to delete the curve?"
#End Region

#Region "Rasterize Msg"
    ''' <summary>
    ''' The trailing space in "In order " keeps the words apart when the two literals are joined.
    ''' Removing it would give "orderto" in the shown message.
    ''' </summary>
    Public Const MsgRasterized1 As String = "The item(s) you are trying to edit is a vector object(s). In order " & _
                "to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?"
#End Region

#Region "Document History List"
    ''' <summary>
    ''' Plain one-line text with no marker, usable anywhere a fixed label is needed.
    ''' </summary>
    Public Const MsgHistoryListStartPoint As String = "Begun Editing"
#End Region

#Region "Insert Plugin Messages"
    Public Const Msg_NewStr As String = "New"
#End Region

#Region "Flatten Messages"
    ''' <summary>
    ''' A long single-line notice with no vbNewLine; how it wraps is left to whatever control shows
    ''' it.
    ''' </summary>
    Public Const Msg_NoVisibleDataWasFound1 As String = "No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area"

    Public Const Msg_SelectedArea As String = "Selected Area"
    Public Const Msg_SelectedObjects As String = "Selected Object(s)"
    Public Const Msg_CropFrame As String = "Crop Frame"
#End Region

#Region "ENCRYPT/ACCESS SECURITY"
    Public Const Msg_EnterPassword As String = "Enter Password"
#End Region

#Region " Filters "
    Public Const Msg_InvalidFilterFileName As String = "Invalid Filter Filename"
#End Region

#Region " === CurveSet Dialogs/Filters === "
    ''' <summary>
    ''' These are Public fields, not Const, so any code can assign new text to them at run time.
    ''' They cannot be used where a constant expression is required, such as an attribute argument
    ''' or another Const definition.
    ''' </summary>
    Public DialogTitle_OpenCurvesSet As String = "Load Curves Set"
    Public DialogTitle_SaveCurvesSet As String = "Save Curves Set"

    ''' <summary>
    ''' Also a writable field. Its value is whatever was last assigned, starting from this text when
    ''' the program loads.
    ''' </summary>
    Public FilterMsg_CurvesSet As String = "Curves Set File"
#End Region

End Module
