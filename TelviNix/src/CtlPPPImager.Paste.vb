' Implements the imager control's clipboard and edit actions: copying object properties, cutting,
' several paste modes, the default delete, deleting a curve's active point, and small undo/redo
' accessors. Each public action has a plain wrapper that builds a default auto-execute
' ClsActionCommand and passes it to a _ViaAction method, which does the work and writes history.
' Copy and paste share Glbl_CopyHelpBuffer. The copy side puts a bitmap on the Windows clipboard
' and stores matching text or a mask in the buffer. The paste side reads the clipboard bitmap back
' and asks the buffer for the data that belongs to it. Actions that record history add two
' entries, which the helpers at the end can relabel or link together.
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Copies the active object's properties. Its picture buffer, or a 1x1 24bpp placeholder when
    ''' it has none, goes to the clipboard as an image. A properties string, built for the mode held
    ''' in the command's ActionType, goes into a fresh Glbl_CopyHelpBuffer tagged
    ''' ObjectPropertiesString, together with the same bitmap. PasteObjectPropertiesStyle_ViaAction
    ''' acts only on that tag. The method returns at once, writing no history, when no frame is
    ''' active.
    ''' </summary>
    Public Sub CopyProperties_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)

        If PPPImgActiveFrame Is Nothing Then Return

        If AddSelectActionToHistory Then
            ' Both history entries are labelled Copy. The first uses a do-nothing entry type; the
            ' second, after the copy, carries l_ActionCommand.
            AddActionToHistory(HistoryAddActionType.Object_DoNothing_B, "Copy", Nothing, False)
        End If
        Dim ActiveOrSeleObj_bmScreenRect As Rectangle
        ActiveOrSeleObj_bmScreenRect = GetActiveOrSelectedBound_bmRect()

        Dim l_WinClipText As String
        Dim ClipBitmap As Bitmap
        ' Cloning gives the clipboard and the helper buffer their own bitmap instead of the
        ' object's buffer. The placeholder keeps the clipboard image non-null when the object has
        ' no picture.
        ClipBitmap = If(ActiveVObjRef.hDib_PicBfr Is Nothing = False, _
                                     CType(ActiveVObjRef.hDib_PicBfr.Clone, Bitmap), _
                                     New Bitmap(1, 1, Imaging.PixelFormat.Format24bppRgb))
        SetClipboardImage(ClipBitmap)
        l_WinClipText = GetActiveObjectPropertiesDataString(CType(l_ActionCommand.ActionType, CopyObjectPropertiesMode))
        ' The helper is replaced, not updated, so earlier copied object data or a copied mask is
        ' dropped.
        Glbl_CopyHelpBuffer = Nothing
        Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
        ' The paste side later passes the clipboard bitmap back to GetObjectStringData and treats
        ' an empty result as no usable data.
        Glbl_CopyHelpBuffer.SetData(l_WinClipText, ClipBitmap, CopyHelperDataType.ObjectPropertiesString)

        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Copy", l_ActionCommand, False)
        End If

    End Sub

    ''' <summary>
    ''' Cut is a copy followed by the default delete. Each step can leave its own history entries,
    ''' and after each step the two newest entries are relabelled Cut so the undo list names the
    ''' whole operation.
    ''' </summary>
    Public Sub Cut()
        Copy(True)
        ReSetLastUndoRedoHistoryItemDesctiprion("Cut")

        PreformDefualtDeleteAction()
        ReSetLastUndoRedoHistoryItemDesctiprion("Cut")

    End Sub
    ''' <summary>
    ''' Finds the first free object key of the form Pated_VobjInnerCollectionKey-n, counting n up
    ''' from 1. A key counts as free when GetLayerRef throws for it. Example: with keys -1 and -2 in
    ''' use, the third pass throws and -3 is returned. The loop has no upper bound and ends only
    ''' when a lookup throws.
    ''' </summary>
    Private Function GeneratePasteObjectKey() As String
        Dim i As Integer
        Dim TestStr As String
        Do
            i += 1
            TestStr = "Pated_VobjInnerCollectionKey" & "-" & i
            Try
                Dim l_VobjInner As Cls2010VectorialObject

                l_VobjInner = PPPImgActiveFrame.GetLayerRef(TestStr)
            Catch ex As Exception
                GeneratePasteObjectKey = TestStr
                Exit Do
            End Try
        Loop

    End Function
    ''' <summary>
    ''' Same search as GeneratePasteObjectKey, but over group keys of the form
    ''' Pated_GroupInnerCollectionKey-n, using GetGroupRef.
    ''' </summary>
    Private Function GeneratePasteGroupKey() As String
        Dim i As Integer
        Dim TestStr As String
        Do
            i += 1
            TestStr = "Pated_GroupInnerCollectionKey" & "-" & i
            Try
                Dim l_GroupVObjRef As ClsGroupVObj

                l_GroupVObjRef = PPPImgActiveFrame.GetGroupRef(TestStr)
            Catch ex As Exception
                GeneratePasteGroupKey = TestStr
                Exit Do
            End Try
        Loop

    End Function
    ''' <summary>
    ''' Builds the default command for a plain paste. l_DefFillStyle is used only when the clipboard
    ''' holds text or RTF.
    ''' </summary>
    Public Sub PasteIntoCurrentImage(Optional ByRef l_DefFillStyle As Cls2010Styles = Nothing, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Paste Into Current Image", "Paste Into Current Image", GeneralActionTypes.PasteIntoCurrentImage, ExecuteActionMode.DefAutoExecute, 0)
        ' This wrapper passes RefreshView on to decide whether the view is refreshed.
        PasteIntoCurrentImage_ViaAction(l_ActionCommand, l_DefFillStyle, SavePasteActionToHistory, RefreshView)
        l_ActionCommand = Nothing

    End Sub
    Public Sub PasteIntoCurrentImage_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByRef l_DefFillStyle As Cls2010Styles = Nothing, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        ' Bitmap data is tested first, so a clipboard holding both an image and text is pasted as
        ' an image.
        Dim IData As IDataObject = GetClipboardDataObject()
        If IData.GetDataPresent(DataFormats.Bitmap) = True Or _
            IData.GetDataPresent(DataFormats.Text) = True Or _
            IData.GetDataPresent(DataFormats.Rtf) = True Then
        End If

        If IData.GetDataPresent(DataFormats.Bitmap) = True Then
            Dim l_tmpBitmap As Bitmap = CType(IData.GetData(DataFormats.Bitmap), Bitmap)
            ' Stays False unless a helper-buffer branch produced the paste. While it is False, the
            ' plain bitmap paste below runs.
            Dim l_PasteDone As Boolean = False

            If Not Glbl_CopyHelpBuffer Is Nothing Then
                ' The helper buffer's stored type decides how the clipboard image is read: as
                ' serialized objects, or as an image with a mask. Any other stored type, such as
                ' ObjectPropertiesString, falls through to the plain bitmap paste.
                Select Case Glbl_CopyHelpBuffer.HelperStoredDataType
                    Case CopyHelperDataType.ObjectDataString
                        Dim l_WinClipText As String
                        l_WinClipText = Glbl_CopyHelpBuffer.GetObjectStringData(l_tmpBitmap)
                        If l_WinClipText <> "" Then
                            ' Rebuilds the copied objects from their data string instead of
                            ' pasting the flat image. An empty string leaves l_PasteDone False.
                            AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(l_WinClipText, RefreshView)
                            l_PasteDone = True
                        End If

                    Case CopyHelperDataType.HelpMaskBitmap
                        ' A Nothing mask means the helper has no mask for this bitmap, so the
                        ' plain paste is used instead.
                        Dim l_ClipbrdMsk As Bitmap = Glbl_CopyHelpBuffer.GetMaskData(l_tmpBitmap)

                        If l_ClipbrdMsk Is Nothing = False Then
                            ' Clearing the current selection first leaves the pasted object as the
                            ' only selection once SelectObjectsByIndex runs.
                            If SelectedObjectsCount > 0 Then DeselectAllObjectsAndGroups(True, False, True)
                            Dim l_VecObj As Cls2010VectorialObject

                            l_VecObj = New Cls2010VectorialObject
                            ' The pasted picture becomes a vector bitmap object with the mask as
                            ' its second argument. Its top-left corner is set to ViewAdapter.RealX
                            ' and RealY.
                            l_VecObj.CreateVecBitmap(l_tmpBitmap, l_ClipbrdMsk, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
                            l_VecObj.bmScreenLeft = ViewAdapter.RealX
                            l_VecObj.bmScreenTop = ViewAdapter.RealY
                            ' A unique key is assigned before the object enters the active frame's
                            ' collection.
                            l_VecObj.VobjInnerCollection_KeyID = GeneratePasteObjectKey()
                            AddObjectToActiveFrameCollection(l_VecObj, False, True, -1)
                            SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(l_VecObj), False, False, False, False, True)

                            Dim l_SelBnd As Rectangle

                            ' Only the new object's rectangle, clipped to the view, is redrawn,
                            ' not the whole view.
                            l_SelBnd = l_VecObj.Get_bmScreenRect()

                            If RefreshView Then
                                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelBnd), False)
                            End If
                            l_ClipbrdMsk = Nothing
                            l_VecObj = Nothing
                            l_PasteDone = True

                        End If
                End Select

            End If

            ' Fallback for an ordinary clipboard image. The bitmap gets a solid opaque white style
            ' instead of a mask, then is placed, keyed, added, selected and redrawn the same way
            ' as the masked paste.
            If Not l_PasteDone Then
                If SelectedObjectsCount > 0 Then DeselectAllObjectsAndGroups(True, False, True)
                Dim l_NewPastedVecObject As Cls2010VectorialObject
                l_NewPastedVecObject = New Cls2010VectorialObject

                Dim l_StyleWhite As Cls2010Styles
                l_StyleWhite = New Cls2010Styles(True)
                l_StyleWhite.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                l_StyleWhite.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

                l_NewPastedVecObject.CreateVecBitmap(l_tmpBitmap, l_StyleWhite, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
                l_NewPastedVecObject.bmScreenLeft = ViewAdapter.RealX
                l_NewPastedVecObject.bmScreenTop = ViewAdapter.RealY
                l_NewPastedVecObject.VobjInnerCollection_KeyID = GeneratePasteObjectKey()
                AddObjectToActiveFrameCollection(l_NewPastedVecObject, False, True, -1)
                SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(l_NewPastedVecObject), False, False, False, False, True)

                Dim l_SelBnd1 As Rectangle

                l_SelBnd1 = l_NewPastedVecObject.Get_bmScreenRect()
                If RefreshView Then
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelBnd1), False)
                End If
                l_StyleWhite = Nothing
                l_NewPastedVecObject = Nothing
            End If

            ' Disposed once whichever bitmap path ran has finished with it.
            l_tmpBitmap.Dispose()
            l_tmpBitmap = Nothing

        ElseIf IData.GetDataPresent(DataFormats.Text) = True Or _
            IData.GetDataPresent(DataFormats.Rtf) = True Then

            ' Text paste builds a single text object from the clipboard string, styled with
            ' l_DefFillStyle.
            If SelectedObjectsCount > 0 Then DeselectAllObjectsAndGroups(True, False, True)
            Dim l_VecTextObj As Cls2010VectorialObject
            l_VecTextObj = New Cls2010VectorialObject
            If IData.GetDataPresent(DataFormats.Text) Then
                l_VecTextObj.CreateVRftText(200, 200, CType(IData.GetData(DataFormats.Text), String), 1, 100, 0, 100, l_DefFillStyle, 0)

            End If
            ' When both plain text and RTF are present, CreateVRftText is called twice on the same
            ' object, and the RTF call runs last.
            If IData.GetDataPresent(DataFormats.Rtf) Then
                l_VecTextObj.CreateVRftText(200, 200, CType(IData.GetData(DataFormats.Rtf), String), 1, 100, 0, 100, l_DefFillStyle, 0)

            End If

            l_VecTextObj.bmScreenLeft = ViewAdapter.RealX
            l_VecTextObj.bmScreenTop = ViewAdapter.RealY
            l_VecTextObj.VobjInnerCollection_KeyID = GeneratePasteObjectKey()
            AddObjectToActiveFrameCollection(l_VecTextObj, False, True, -1)
            SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(l_VecTextObj), False, False, False, False, True)

            Dim l_SelBnd As Rectangle

            l_SelBnd = l_VecTextObj.Get_bmScreenRect()
            If RefreshView Then
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelBnd), False)
            End If
            l_VecTextObj = Nothing

        End If
        ' History is written after the paste for every clipboard case, including one that held
        ' none of the three formats and added nothing. The first entry is always written; the
        ' second is a command entry when l_RecordActions is set, and a second selected-objects
        ' entry otherwise.
        If SavePasteActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Paste", Nothing, False)
        If SavePasteActionToHistory Then
            If l_RecordActions Then
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Paste", l_ActionCommand, False)
            Else
                AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B, "Paste", Nothing, False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Wraps PasteAsNewOutlinedSelection_ViaAction with a default auto-execute command.
    ''' </summary>
    Public Sub PasteAsNewOutlinedSelection(Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Paste as New Outlined Selection", "Paste as New Outlined Selection", GeneralActionTypes.PasteAsNewOutlineSelection, ExecuteActionMode.DefAutoExecute, 0)
        PasteAsNewOutlinedSelection_ViaAction(l_ActionCommand, SavePasteActionToHistory, RefreshView)
        l_ActionCommand = Nothing

    End Sub
    ''' <summary>
    ''' Turns a copied mask into a new area selection. It acts only when the clipboard has a bitmap
    ''' and the helper buffer returns a mask for it; otherwise nothing changes and no history is
    ''' written.
    ''' </summary>
    Public Sub PasteAsNewOutlinedSelection_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim IData As IDataObject = GetClipboardDataObject()
        If IData.GetDataPresent(DataFormats.Bitmap) = True Then
            Dim l_SelMode As SelectAreaMode = SelectAreaMode.StartNewSelection

            If IData.GetDataPresent(DataFormats.Bitmap) Then

                If Glbl_CopyHelpBuffer Is Nothing = False Then
                    Dim l_tmpBitmap As Bitmap = CType(IData.GetData(DataFormats.Bitmap), Bitmap)
                    Dim l_ClipbrdMsk As Bitmap = Glbl_CopyHelpBuffer.GetMaskData(l_tmpBitmap)

                    If l_ClipbrdMsk Is Nothing = False Then
                        If SavePasteActionToHistory Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Paste as New Area Selection", Nothing, False)

                        Dim l_NewBackStyle As Cls2010Styles
                        l_NewBackStyle = New Cls2010Styles(True)
                        l_NewBackStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                        l_NewBackStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

                        Dim l_FillStyle As Cls2010Styles
                        l_FillStyle = New Cls2010Styles(True)
                        l_FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                        ' The mask is cloned into a clamped image fill, and its width and height
                        ' size the new object, so the selection object matches the copied mask's
                        ' dimensions.
                        l_FillStyle.StyleCustomImage = l_ClipbrdMsk.Clone()
                        l_FillStyle.StyleCustomImageWrapMode = WrapMode.Clamp

                        Dim l_NewMaskObj As Cls2010VectorialObject

                        l_NewMaskObj = New Cls2010VectorialObject
                        ' A white opaque back style is paired with the mask fill. The object is
                        ' not added to the frame; AddAreaToSelectedAreas receives it with
                        ' StartNewSelection instead.
                        l_NewMaskObj.CreateVecBitmap(l_NewBackStyle, l_FillStyle, l_ClipbrdMsk.Width, l_ClipbrdMsk.Height, 0, 0, 0)
                        l_NewMaskObj.bmScreenLeft = ViewAdapter.RealX
                        l_NewMaskObj.bmScreenTop = ViewAdapter.RealY

                        AddAreaToSelectedAreas(l_NewMaskObj, l_SelMode, False, False, RefreshView)
                        If SavePasteActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Paste as New Area Selection", l_ActionCommand, False)

                    End If

                End If

            End If

        End If
    End Sub
    Public Sub PasteIntoCurrentSelectedArea(Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Paste Into Current Selected Area", "Paste Into Current Selected Area", GeneralActionTypes.PasteIntoCurrentSelection, ExecuteActionMode.DefAutoExecute, 0)
        PasteIntoCurrentSelectedArea_ViaAction(l_ActionCommand, SavePasteActionToHistory, RefreshView)

        l_ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Fills the current selected area with the clipboard image. It needs a clipboard bitmap, an
    ''' active selected area and a non-null helper buffer, although the buffer's contents are not
    ''' read here.
    ''' </summary>
    Public Sub PasteIntoCurrentSelectedArea_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim IData As IDataObject = GetClipboardDataObject()
        If IData.GetDataPresent(DataFormats.Bitmap) = True And SelectedArea Then
            Dim l_SelMode As SelectAreaMode = SelectAreaMode.StartNewSelection

            If IData.GetDataPresent(DataFormats.Bitmap) Then

                If Glbl_CopyHelpBuffer Is Nothing = False Then
                    Dim l_tmpBitmap As Bitmap = CType(IData.GetData(DataFormats.Bitmap), Bitmap)
                    If SavePasteActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Paste Into Current Selected Area", Nothing, False)

                    Dim l_FillStyle As Cls2010Styles
                    l_FillStyle = New Cls2010Styles(True)
                    l_FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                    l_FillStyle.StyleCustomImage = l_tmpBitmap.Clone()
                    l_FillStyle.StyleCustomImageWrapMode = WrapMode.Clamp

                    ' The selection's real mask is refreshed before it is cloned, so the mask,
                    ' size and position used below come from the current selection.
                    RefreshSelectedAreaRealMask()

                    Dim l_NewMaskStyle As Cls2010Styles
                    l_NewMaskStyle = New Cls2010Styles(True)
                    l_NewMaskStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                    l_NewMaskStyle.StyleCustomImage = SelAreaMsk_RealMaskBuffer.Clone()
                    l_NewMaskStyle.StyleCustomImageWrapMode = WrapMode.Clamp

                    Dim l_NewMaskObj As Cls2010VectorialObject

                    l_NewMaskObj = New Cls2010VectorialObject
                    ' The clipboard image is the first style and the selection mask the second.
                    ' The object is sized and placed from SelAreaMsk_RealMaskSizeLocation rather
                    ' than from the clipboard image.
                    l_NewMaskObj.CreateVecBitmap(l_FillStyle, l_NewMaskStyle, SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height, 0, 0, 0)
                    l_NewMaskObj.bmScreenLeft = SelAreaMsk_RealMaskSizeLocation.X
                    l_NewMaskObj.bmScreenTop = SelAreaMsk_RealMaskSizeLocation.Y

                    AddObjectToImage(l_NewMaskObj, False, "", RefreshView, -1)
                    If SavePasteActionToHistory Then
                        AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Paste Into Current Selected Area", l_ActionCommand, False)
                        ' Links the before and after entries so one undo or redo step runs both,
                        ' when the history count allows it.
                        SetONautoRunLastHistoryAction()
                    End If
                    ' The area selection is cleared once the pasted object has been added.
                    SelectNoneArea(RefreshView, SavePasteActionToHistory)

                End If
            End If
        End If

    End Sub
    Public Sub PasteObjectProperties(Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Paste Object Properties", "Paste Object Properties", GeneralActionTypes.PasteObjectProperties, ExecuteActionMode.DefAutoExecute, 0)
        PasteObjectPropertiesStyle_ViaAction(l_ActionCommand, SavePasteActionToHistory, RefreshView)
        l_ActionCommand = Nothing

    End Sub
    ''' <summary>
    ''' Applies properties copied by CopyProperties_ViaAction to the selected objects. It acts only
    ''' when the helper buffer is tagged ObjectPropertiesString and returns a non-empty string for
    ''' the clipboard bitmap. An empty string exits before any history is written.
    ''' </summary>
    Public Sub PasteObjectPropertiesStyle_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim IData As IDataObject = GetClipboardDataObject()
        If IData.GetDataPresent(DataFormats.Bitmap) = True Or _
            IData.GetDataPresent(DataFormats.Text) = True Or _
            IData.GetDataPresent(DataFormats.Rtf) = True Then
        End If

        If IData.GetDataPresent(DataFormats.Bitmap) = True Then
            Dim l_tmpBitmap As Bitmap = CType(IData.GetData(DataFormats.Bitmap), Bitmap)

            If Glbl_CopyHelpBuffer Is Nothing = False Then
                Select Case Glbl_CopyHelpBuffer.HelperStoredDataType
                    Case CopyHelperDataType.ObjectPropertiesString
                        Dim l_WinClipText As String
                        l_WinClipText = Glbl_CopyHelpBuffer.GetObjectStringData(l_tmpBitmap)
                        If l_WinClipText = "" Then Exit Sub

                        If SavePasteActionToHistory Then
                            ' SetONautoRunLastHistoryAction links entries only when MoneHistory is
                            ' even and above 1. So the call after this first entry links something
                            ' only if the count is already even at that point.
                            AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Paste Object Properties", l_ActionCommand, False)
                            SetONautoRunLastHistoryAction()
                        End If
                        SetObjectsProperties_From_ActiveObjectPropertiesDataString(l_WinClipText, RefreshView)
                        If SavePasteActionToHistory Then
                            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Paste Object Properties", l_ActionCommand, False)
                            SetONautoRunLastHistoryAction()
                        End If
                        ' Raised only when properties were actually applied.
                        RaiseEvent ActiveObjectChanged()
                End Select

            End If

        End If
    End Sub
    ''' <summary>
    ''' Chooses what Delete removes. An active area selection is cleared on both the object bitmap
    ''' and its mask. With exactly one selected object, the flag set, the object a curve and its
    ''' active point not -1, only that point is deleted. Every other case deletes the active and
    ''' selected objects. Errors are shown in a message box and not rethrown.
    ''' </summary>
    Public Sub PreformDefualtDeleteAction(Optional ByVal DeleteActiveCurvePointIfPossible As Boolean = False)

        Try

            If SelectedArea Then
                DeleteOrClearSelectedArea(RasterActionMode.RunActionOnObjectBitmapANDMask, Nothing, True, True, True, True)

            ElseIf SelectedObjectsCount = 1 Then

                ' And evaluates all three operands, so ActiveVObjRef is read whenever exactly one
                ' object is selected, even when the flag is False.
                If DeleteActiveCurvePointIfPossible And CBool(ActiveVObjRef.ObjectType = SelectionObjectType.type_VectorialCurve) And CBool(ActiveVObjRef.ActiveCurvePointIndex <> -1) Then
                    DeleteActiveCurvePoint()
                Else

                    DeleteActiveAndSelectedObjects(True, True)
                End If
            Else
                DeleteActiveAndSelectedObjects(True, True)
            End If


        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' The active point index is stored in the command's extra parameter now.
    ''' DeleteActiveCurvePoint_ViaAction then deletes the stored index, whichever point is active
    ''' when it runs.
    ''' </summary>
    Public Sub DeleteActiveCurvePoint(Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("DeleteCurveActivePoint", "Delete Curve Active Point", GeneralActionTypes.DeleteCurveActivePoint, ExecuteActionMode.DefAutoExecute, ActiveVObjRef.ActiveCurvePointIndex)
        DeleteActiveCurvePoint_ViaAction(l_ActionCommand, AddSelectActionToHistory, RefreshView)
        l_ActionCommand = Nothing

    End Sub
    Public Sub DeleteActiveCurvePoint_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Delete Curve Active Control Point", Nothing, False)
        End If
        ' The curve is re-rendered into its inner buffers after the point is removed, so the
        ' following view refresh draws the updated shape.
        ActiveVObjRef.DeleteCurvePoint(CInt(l_ActionCommand.ActionExtraDBLParm1))
        ActiveVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        If RefreshView Then
            RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, True)
        End If

        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Delete Curve Active Control Point", l_ActionCommand, False)
        End If
        ' Toolbars are refreshed whether or not the view was.
        RaiseEvent RefeshParentToolbars()

    End Sub
    ''' <summary>
    ''' Returns type_Nothing unless an active object exists and is selected.
    ''' </summary>
    Public Function GetActiveSelectedObjectType() As SelectionObjectType

        GetActiveSelectedObjectType = SelectionObjectType.type_Nothing
        If ActiveVObjRef Is Nothing = False Then
            If ActiveVObjRef.Selected Then
                GetActiveSelectedObjectType = ActiveVObjRef.ObjectType

            End If
        End If

    End Function
    Public Function UpdateObjectTypeProperties(ByRef l_NewObjProperties As Cls2010VectorialObject, ByVal l_UpdateObjectType As SelectionObjectType)

        Select Case l_UpdateObjectType

            Case SelectionObjectType.type_Line


        End Select

    End Function

    ''' <summary>
    ''' Hands back a reference to the history collection itself, so changes the caller makes affect
    ''' the control's history.
    ''' </summary>
    Public Sub GetHistoryClcRef(ByRef l_HistClc As Collection)

        l_HistClc = HistoryClc
    End Sub
    ''' <summary>
    ''' Returns MoneHistory as an Integer. SetONautoRunLastHistoryAction uses the same value as the
    ''' index of the latest history entry.
    ''' </summary>
    Public Function GetMoneHistoryCount() As Integer

        GetMoneHistoryCount = CInt(MoneHistory)
    End Function


    Public Sub HistoryUndo(Optional ByVal RefreshView As Boolean = True)
        RestoreFromHistory(HistoryInterfaceAction.History_Undo, RefreshView)

    End Sub
    Public Sub HistoryRedo(Optional ByVal RefreshView As Boolean = True)
        RestoreFromHistory(HistoryInterfaceAction.History_Redo, RefreshView)

    End Sub
    ''' <summary>
    ''' Relabels the two newest entries, the pair left by the last action. With fewer than two
    ''' entries nothing changes and the history toolbar is not updated.
    ''' </summary>
    Private Sub ReSetLastUndoRedoHistoryItemDesctiprion(ByVal NewDesctiprion As String)

        If HistoryClc.Count >= 2 Then
            CType(HistoryClc(HistoryClc.Count), ClsHistoryItem).Description = NewDesctiprion
            CType(HistoryClc(HistoryClc.Count - 1), ClsHistoryItem).Description = NewDesctiprion
            TbrHistoryEnable()
        End If
    End Sub
    ''' <summary>
    ''' Marks the entries at MoneHistory - 1 and MoneHistory so that undoing or redoing one also
    ''' runs the other. This only happens when MoneHistory is even and at least 2: with 4 entries,
    ''' items 3 and 4 are linked; with 3 entries, nothing changes.
    ''' </summary>
    Private Sub SetONautoRunLastHistoryAction()

        If (CBool(MoneHistory Mod 2 = 0) AndAlso MoneHistory > 1) Then
            HistoryClc.Item(MoneHistory - 1).AutoRunNextUndoRedoAction = True
            HistoryClc.Item(MoneHistory).AutoRunNextUndoRedoAction = True
        End If

    End Sub

End Class
