' Copies and pastes the imager's vector objects, their style properties and rendered pixels.
' Copying serializes the selected objects, or the active object when nothing is selected, into a
' key/value script string. It stores that string and the rendered bitmaps in
' MdlMain.Glbl_CopyHelpBuffer and puts the plain render on the clipboard. Pasting parses the
' string back, adds fresh objects to the active frame, rebuilds their groups, selects them and
' moves them to the view origin. Each copy replaces the shared helper buffer. The *_ViaAction
' routines record one history entry before the work and one carrying the action command after it.
Option Strict Off
Option Explicit On

Imports GongShell.ShellParseFunctions
Imports TelviNix.ClsPPPImageHolder
Imports BelviVex

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


#Region " PPP MiSC Constants"

#End Region


#Region " Paste & PropertiesPaste Functions"

    ''' <summary>
    ''' Builds a script of a header, a type tag, entries "ObjData-1".."ObjData-n" and an
    ''' "ObjectsCount" entry. AddObjectsToImage_From_ActiveOrSelectedObjectsDataString reads back
    ''' the same keys. With OrderBySelectedOrder False, layers are walked from 1 to GetLayersCount
    ''' and only Selected ones are kept, so numbering follows layer order. With True,
    ''' PPPSelectedObjectsClc is walked in selection order. Example: layers 1 to 4 with 2 and 4
    ''' selected gives ObjData-1 = layer 2, ObjData-2 = layer 4, ObjectsCount = 2.
    ''' </summary>
    Private Function GetActiveOrSelectedObjectsDataString(Optional OrderBySelectedOrder As Boolean = False) As String

        Dim l_RetVal As String = ""

        ' The header is built with the same two splitters the items use, so
        ' MdlMain.PharsePPP_INFO_STRING can split the whole string with them.
        l_RetVal = MdlMain.CreatePPPInfoStrHeader("PPPMiscDataScript", 1.0#, PPPMiscInfoItemSplitter, PPPMiscValueItemSplitter)
        l_RetVal &= "PPPMiscScriptType" & PPPMiscValueItemSplitter & "ActiveOrSelectedObjectsDataString" & PPPMiscInfoItemSplitter


        'PPPMiscDataScript
        Dim l_ObjectIndex As Integer = 0
        ' With no selection, the active object alone is written, so ActiveVObjRef must be set on
        ' that path.
        If SelectedObjectsCount > 0 Then
            If OrderBySelectedOrder = False Then
                For l_ActiveFrameObjIndex As Integer = 1 To PPPImgActiveFrame.GetLayersCount
                    Dim l_TempObj As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(l_ActiveFrameObjIndex)
                    If l_TempObj.Selected Then
                        l_ObjectIndex += 1
                        ' The same GetVObjDataToString arguments, with PNG as the inner image
                        ' format, are used in all three branches, so every entry decodes the same
                        ' way through SetVObjDataFromString on paste.
                        l_RetVal &= "ObjData-" & l_ObjectIndex & PPPMiscValueItemSplitter & l_TempObj.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & PPPMiscInfoItemSplitter
                    End If
                    l_TempObj = Nothing
                Next
                ' l_ObjectIndex counts only the objects actually written, so ObjectsCount always
                ' equals the number of ObjData entries in this branch.
                l_RetVal &= "ObjectsCount" & PPPMiscValueItemSplitter & l_ObjectIndex & PPPMiscInfoItemSplitter
            Else
                For SelObjIndex As Integer = 1 To CInt(SelectedObjectsCount)
                    Dim l_TempObj As Cls2010VectorialObject = PPPSelectedObjectsClc.Item(SelObjIndex)
                    l_RetVal &= "ObjData-" & SelObjIndex & PPPMiscValueItemSplitter & l_TempObj.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & PPPMiscInfoItemSplitter
                    l_TempObj = Nothing
                Next
                ' Here the loop runs exactly SelectedObjectsCount times, so that value is the
                ' entry count.
                l_RetVal &= "ObjectsCount" & PPPMiscValueItemSplitter & SelectedObjectsCount & PPPMiscInfoItemSplitter
            End If
        Else
            'One object is selected
            l_ObjectIndex += 1
            l_RetVal &= "ObjData-" & l_ObjectIndex & PPPMiscValueItemSplitter & ActiveVObjRef.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & PPPMiscInfoItemSplitter
            l_RetVal &= "ObjectsCount" & PPPMiscValueItemSplitter & l_ObjectIndex & PPPMiscInfoItemSplitter
        End If

        Return l_RetVal
    End Function

    ''' <summary>
    ''' Pastes a script from GetActiveOrSelectedObjectsDataString and returns at once on an empty
    ''' string. The current selection is cleared first so that afterwards only the pasted objects
    ''' are selected. A new object is created for each ObjData entry up to ObjectsCount, given a
    ''' fresh key and added to the active frame. Former groups are then rebuilt, everything pasted
    ''' is selected, and the selection is moved so its top-left corner sits at
    ''' ViewAdapter.RealX/RealY.
    ''' </summary>
    Public Sub AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(ByVal PasteVObjStr As String, Optional ByVal RefreshView As Boolean = True)
        If PasteVObjStr = "" Then
            Return
        End If

        If Me.SelectedObjectsCount > 0 Then
            DeselectAllObjectsAndGroups(True, False, True)
        End If
        Dim l_InfoHashTable As Collection = Nothing
        MdlMain.PharsePPP_INFO_STRING(PasteVObjStr, l_InfoHashTable)
        ' Start values of 1000000 are above any expected coordinate, so the first pasted object's
        ' left and top always replace them.
        Dim l_PasteObjTopLeftX As Integer = 1000000
        Dim l_PasteObjTopLeftY As Integer = 1000000
        Dim l_PasteObjBotRightX As Integer = -1000000
        Dim l_PasteObjBotRightY As Integer = -1000000


        Dim l_TempPastedClc As New Collection

        ' ObjectsCount must be present in the string. Under Option Strict Off its FieldValue
        ' converts implicitly to Integer. A count of 0 skips the loop, and nothing is selected or
        ' moved afterwards.
        Dim l_PasteObjCount As Integer = l_InfoHashTable.Item("ObjectsCount").FieldValue
        For iCounter As Integer = 1 To l_PasteObjCount

            Dim l_TempObject As New Cls2010VectorialObject
            l_TempObject.SetVObjDataFromString(l_InfoHashTable.Item("ObjData-" & iCounter).FieldValue, False, True)


            ' A new key from GeneratePasteObjectKey keeps the pasted copy from sharing the key of
            ' the object it was copied from in the frame collection.
            l_TempObject.VobjInnerCollection_KeyID = GeneratePasteObjectKey()
            AddObjectToActiveFrameCollection(l_TempObject, False, True)

            ' Keeping the minimum bmScreenLeft and bmScreenTop over all pasted objects gives the
            ' top-left corner of the pasted set, which drives the final move.
            If l_TempObject.bmScreenLeft < l_PasteObjTopLeftX Then
                l_PasteObjTopLeftX = l_TempObject.bmScreenLeft
            End If

            If l_TempObject.bmScreenTop < l_PasteObjTopLeftY Then
                l_PasteObjTopLeftY = l_TempObject.bmScreenTop
            End If

            l_TempPastedClc.Add(l_TempObject)
            l_TempObject = Nothing

        Next

        ' Yields each distinct non-empty TransformedGroupID among the pasted objects once. Objects
        ' that belonged to one group in the copied data therefore end up in one new group.
        Dim l_GroupClc = From k In l_TempPastedClc.Cast(Of Object)() _
                        Where CType(k, Cls2010VectorialObject).TransformedGroupID <> "" _
                        Group k By GroupKey = CType(k, Cls2010VectorialObject).TransformedGroupID Into ObjectGroup = Group _
                        Select GroupKey

        If l_GroupClc.Count > 0 Then
            For Each GroupItem In l_GroupClc
                Dim l_CurrentGroupKey As String = GroupItem
                ' Gathers every pasted object carrying the current group ID. The count check below
                ' skips building an empty group.
                Dim l_CurrentGroupObjsClc = From k In l_TempPastedClc.Cast(Of Object)() _
                                                        Where CType(k, Cls2010VectorialObject).TransformedGroupID = l_CurrentGroupKey _
                                                        Select k
                If l_CurrentGroupObjsClc.Count > 0 Then
                    Dim l_TempPastedObjsClc As New Collection

                    For Each k As Cls2010VectorialObject In l_CurrentGroupObjsClc
                        ' Each member is released from its deserialized group before CreateGroup,
                        ' so it belongs only to the new group.
                        k.ReleaseObjectFromGroup()
                        l_TempPastedObjsClc.Add(k)
                    Next

                    Dim l_NewObjGroup As New ClsGroupVObj
                    l_NewObjGroup.CreateGroup(l_TempPastedObjsClc)
                    ' The new group gets a key from GeneratePasteGroupKey before it is added to
                    ' the frame, again so it does not share the key of the copied group.
                    l_NewObjGroup.GroupInnerCollection_KeyID = GeneratePasteGroupKey()
                    PPPImgActiveFrame.AddGroupToCollection(l_NewObjGroup)

                    l_NewObjGroup = Nothing
                    l_TempPastedObjsClc = Nothing

                End If
                l_CurrentGroupObjsClc = Nothing
            Next

        End If

        ' Each pasted object is located by its index in the active frame and selected. Because the
        ' selection was cleared at the start, SelectedObjectsCount now counts only pasted objects.
        If l_TempPastedClc.Count > 0 Then
            For iCounter As Integer = 1 To l_TempPastedClc.Count
                Dim k As Cls2010VectorialObject = l_TempPastedClc.Item(iCounter)
                Me.SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(k), True, False, , False, True)
                k = Nothing
            Next

        End If
        l_TempPastedClc = Nothing


        ' Offset between the pasted top-left and the view origin. Example: top-left (250, 120) and
        ' RealX/RealY (100, 40) give differences 150 and 80. Moving by (-150, -80) places the
        ' pasted set's corner at (100, 40).
        Dim l_PasteXDif As Integer = l_PasteObjTopLeftX - CInt(ViewAdapter.RealX)
        Dim l_PasteYDif As Integer = l_PasteObjTopLeftY - CInt(ViewAdapter.RealY)

        If Me.SelectedObjectsCount > 0 Then
            MoveObjectCenterByXY(-l_PasteXDif, -l_PasteYDif, False, True)
        End If


        ' Callers that paste in batches can pass False and redraw once themselves.
        If RefreshView = True Then
            RefresfALLViewRect()
        End If

    End Sub

    ''' <summary>
    ''' Delegates to PPPVObjPropertiesHandler and always reads ActiveVObjRef, even when several
    ''' objects are selected.
    ''' </summary>
    Private Function GetActiveObjectPropertiesDataString(Optional ByVal PropertiesOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll) As String

        Return PPPVObjPropertiesHandler.GetObjectPropertiesDataString(Me.ActiveVObjRef, PropertiesOption, False)

    End Function

    ''' <summary>
    ''' Applies one properties string to every selected object, or to ActiveVObjRef when nothing is
    ''' selected. Returns early on an empty string.
    ''' </summary>
    Public Sub SetObjectsProperties_From_ActiveObjectPropertiesDataString(ByVal PasteVObjStr As String, Optional ByVal RefreshView As Boolean = True)

        If PasteVObjStr = "" Then
            Return
        End If

        Dim l_InfoHashTable As Collection = Nothing
        MdlMain.PharsePPP_INFO_STRING(PasteVObjStr, l_InfoHashTable)


        If SelectedObjectsCount > 0 Then
            For iCounter As Integer = 1 To CInt(Me.SelectedObjectsCount)

                Dim l_TempObjRef As Cls2010VectorialObject = PPPSelectedObjectsClc.Item(iCounter)
                ' The handler receives the raw string, so each object parses it on its own.
                PPPVObjPropertiesHandler.SetObjectsProperties_From_ObjectPropertiesDataString(l_TempObjRef, PasteVObjStr)
                l_TempObjRef = Nothing

            Next
        Else
            'One object is selected
            Dim l_TempObjRef As Cls2010VectorialObject = ActiveVObjRef
            PPPVObjPropertiesHandler.SetObjectsProperties_From_ObjectPropertiesDataString(l_TempObjRef, PasteVObjStr)
            l_TempObjRef = Nothing

        End If

        ' Redraws with RefresfALLViewRect(False, True, False), the same call the other properties
        ' setter below uses.
        If RefreshView = True Then
            RefresfALLViewRect(False, True, False)
        End If

    End Sub

    ''' <summary>
    ''' Writes four entries: ShapeDrawStyle, ObjFillStyle, ObjShapeOutlineStyle and ObjEffects. Each
    ''' entry is written even when its value is empty, so the reader's Item lookups always find the
    ''' key. Fill and outline are filled in only for the All or Style mode, and effects only for the
    ''' All or Effects mode.
    ''' </summary>
    Private Function GetActiveObjectPropertiesDataString_Old29122014(Optional ByVal PropertiesOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll) As String


        Dim l_RetVal As String = ""

        l_RetVal = MdlMain.CreatePPPInfoStrHeader("PPPMiscDataScript", 1.0#, PPPMiscInfoItemSplitter, PPPMiscValueItemSplitter)
        l_RetVal &= "PPPMiscScriptType" & PPPMiscValueItemSplitter & "GetActiveObjectPropertiesDataString" & PPPMiscInfoItemSplitter


        Dim l_ObjProperties As String
        Dim l_ObjFillStyle As String
        Dim l_ObjShapeOutlineStyle As String
        Dim l_ObjEffects As String

        l_ObjProperties = ""

        l_ObjFillStyle = ""
        l_ObjShapeOutlineStyle = ""
        l_ObjEffects = ""


        ' ShapeDrawStyle is stored as its integer value only when the object has a
        ' ShapeOutlineStyle. Otherwise the entry stays empty and the reader resets it to Filled.
        If Me.ActiveVObjRef.ShapeOutlineStyle IsNot Nothing Then
            l_ObjProperties = CInt(ActiveVObjRef.ShapeDrawStyle)
        End If

        ' A part is also left empty when the object lacks the matching sub-object, so the reader
        ' leaves that part of the target unchanged.
        If (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll Or PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesStyle) And ActiveVObjRef.FillStyle Is Nothing = False Then
            l_ObjFillStyle = ActiveVObjRef.FillStyle.GetClassDataToString(False, False, False, False)

        End If

        If (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll Or PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesStyle) And ActiveVObjRef.ShapeOutlineStyle Is Nothing = False Then
            l_ObjShapeOutlineStyle = ActiveVObjRef.ShapeOutlineStyle.GetClassDataToString(False, False, False, False)

        End If

        If (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll Or PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesEffects) And ActiveVObjRef.VObjEffects Is Nothing = False Then
            l_ObjEffects = ActiveVObjRef.VObjEffects.GetVObjEffectsDataToString(False)
        End If

        l_RetVal &= "ShapeDrawStyle" & PPPMiscValueItemSplitter & l_ObjProperties & PPPMiscInfoItemSplitter
        l_RetVal &= "ObjFillStyle" & PPPMiscValueItemSplitter & l_ObjFillStyle & PPPMiscInfoItemSplitter
        l_RetVal &= "ObjShapeOutlineStyle" & PPPMiscValueItemSplitter & l_ObjShapeOutlineStyle & PPPMiscInfoItemSplitter
        l_RetVal &= "ObjEffects" & PPPMiscValueItemSplitter & l_ObjEffects & PPPMiscInfoItemSplitter

        Return l_RetVal


    End Function

    ''' <summary>
    ''' Reads the four entries written by GetActiveObjectPropertiesDataString_Old29122014. An empty
    ''' fill, outline or effects value leaves that part of the target unchanged, and a part is
    ''' applied only when the target has the matching sub-object. An empty ShapeDrawStyle resets the
    ''' target to Filled. Targets are the selected objects, or ActiveVObjRef when none are selected.
    ''' </summary>
    Public Sub SetObjectsProperties_From_ActiveObjectPropertiesDataString_Old29122014(ByVal PasteVObjStr As String, Optional ByVal RefreshView As Boolean = True, Optional ByVal MergeMode As Boolean = False)
        If PasteVObjStr = "" Then
            Return
        End If
        Dim l_InfoHashTable As Collection = Nothing
        MdlMain.PharsePPP_INFO_STRING(PasteVObjStr, l_InfoHashTable)


        If SelectedObjectsCount > 0 Then
            For iCounter As Integer = 1 To CInt(SelectedObjectsCount)
                Dim l_TempObjRef As Cls2010VectorialObject = PPPSelectedObjectsClc.Item(iCounter)

                If l_InfoHashTable.Item("ObjFillStyle").FieldValue <> "" Then
                    If l_TempObjRef.FillStyle Is Nothing = False Then
                        l_TempObjRef.FillStyle.SetClassDataFromString(l_InfoHashTable.Item("ObjFillStyle").FieldValue, True)
                    End If
                End If


                If l_InfoHashTable.Item("ObjShapeOutlineStyle").FieldValue <> "" Then
                    If l_TempObjRef.ShapeOutlineStyle Is Nothing = False Then
                        l_TempObjRef.ShapeOutlineStyle.SetClassDataFromString(l_InfoHashTable.Item("ObjShapeOutlineStyle").FieldValue, True)
                    End If
                End If

                If l_InfoHashTable.Item("ObjEffects").FieldValue <> "" Then
                    If l_TempObjRef.VObjEffects Is Nothing = False Then
                        l_TempObjRef.VObjEffects.SetVObjEffectsDataFromString(l_InfoHashTable.Item("ObjEffects").FieldValue)
                    End If
                End If



                If l_InfoHashTable.Item("ShapeDrawStyle").FieldValue <> "" Then
                    ' The stored value is the integer written by the copy side, converted back
                    ' here.
                    l_TempObjRef.ShapeDrawStyle = CInt(l_InfoHashTable.Item("ShapeDrawStyle").FieldValue)
                Else
                    l_TempObjRef.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
                End If
                ' Re-rendering the inner buffers comes after all style parts are set, so the
                ' buffers reflect the final combined style.
                l_TempObjRef.RenderObjectToInnerBuffers(0, True, Nothing, False)

                l_TempObjRef = Nothing

            Next
        Else
            'One object is selected
            Dim l_TempObjRef As Cls2010VectorialObject = ActiveVObjRef
            If l_InfoHashTable.Item("ObjFillStyle").FieldValue <> "" Then
                If l_TempObjRef.FillStyle Is Nothing = False Then
                    l_TempObjRef.FillStyle.SetClassDataFromString(l_InfoHashTable.Item("ObjFillStyle").FieldValue, True)
                End If
            End If

            If l_InfoHashTable.Item("ObjShapeOutlineStyle").FieldValue <> "" Then
                If l_TempObjRef.ShapeOutlineStyle Is Nothing = False Then
                    l_TempObjRef.ShapeOutlineStyle.SetClassDataFromString(l_InfoHashTable.Item("ObjShapeOutlineStyle").FieldValue, True)
                End If
            End If

            If l_InfoHashTable.Item("ObjEffects").FieldValue <> "" Then
                If l_TempObjRef.VObjEffects Is Nothing = False Then
                    l_TempObjRef.VObjEffects.SetVObjEffectsDataFromString(l_InfoHashTable.Item("ObjEffects").FieldValue)
                End If
            End If


            If l_InfoHashTable.Item("ShapeDrawStyle").FieldValue <> "" Then
                l_TempObjRef.ShapeDrawStyle = CInt(l_InfoHashTable.Item("ShapeDrawStyle").FieldValue)
            Else
                l_TempObjRef.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
            End If
            ' Same per-object sequence as the loop above, applied to the single active object.
            l_TempObjRef.RenderObjectToInnerBuffers(0, True, Nothing, False)

            l_TempObjRef = Nothing

        End If

        If RefreshView = True Then
            RefresfALLViewRect(False, True, False)
        End If


    End Sub


    ''' <summary>
    ''' Returns the union of the screen bounds of the selected objects, or the active object's
    ''' bounds when nothing is selected. Example: objects spanning (10,20)-(50,60) and
    ''' (30,5)-(80,40) give X=10, Y=5, Width=70, Height=55.
    ''' </summary>
    Private Function GetActiveOrSelectedBound_bmRect() As Rectangle

        Dim l_SelectionBound As Rectangle

        ' Start values of 1000000 and -1000000 mean the first selected object always replaces all
        ' four edges.
        Dim l_left As Integer = 1000000
        Dim l_Top As Integer = 1000000

        Dim l_Right As Integer = -1000000
        Dim l_Bottom As Integer = -1000000


        If SelectedObjectsCount > 0 Then
            For iCounter As Integer = 1 To CInt(Me.SelectedObjectsCount)


                Dim l_TempObjRef As Cls2010VectorialObject = PPPSelectedObjectsClc.Item(iCounter)
                If l_TempObjRef.bmScreenLeft < l_left Then
                    l_left = l_TempObjRef.bmScreenLeft
                End If
                If l_TempObjRef.bmScreenTop < l_Top Then
                    l_Top = l_TempObjRef.bmScreenTop
                End If
                If l_TempObjRef.bmScreenRight > l_Right Then
                    l_Right = l_TempObjRef.bmScreenRight
                End If
                If l_TempObjRef.bmScreenBottom > l_Bottom Then
                    l_Bottom = l_TempObjRef.bmScreenBottom
                End If


                l_TempObjRef = Nothing

            Next
        Else
            'One object is selected
            l_left = ActiveVObjRef.bmScreenLeft
            l_Top = ActiveVObjRef.bmScreenTop
            l_Right = ActiveVObjRef.bmScreenRight
            l_Bottom = ActiveVObjRef.bmScreenBottom

        End If
        l_SelectionBound.X = l_left
        l_SelectionBound.Y = l_Top
        l_SelectionBound.Width = l_Right - l_left
        l_SelectionBound.Height = l_Bottom - l_Top

        Return l_SelectionBound

    End Function

#Region " Copy Functions "

    ''' <summary>
    ''' Wraps the copy in a "Copy" action command. History is recorded only when l_RecordActions is
    ''' True and the caller asked for it.
    ''' </summary>
    Public Sub Copy(Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Copy", "Copy", GeneralActionTypes.Copy, ExecuteActionMode.DefAutoExecute, 0)
        Copy_ViaAction(l_ActionCommand, IIf(l_RecordActions = True, AddSelectActionToHistory, False))
        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Returns without doing anything when there is no active frame. Object mode (SelectedArea
    ''' False) copies pixels plus the object script. Area mode copies only pixels from the selected
    ''' area.
    ''' </summary>
    Public Sub Copy_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)

        If PPPImgActiveFrame Is Nothing = True Then
            Exit Sub
        End If

        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_DoNothing_B, "Copy", Nothing, False)
        End If


        If SelectedArea = False Then

            ' The union bound sets both the bitmap size and the source offset. A bound with zero
            ' width or height makes the Bitmap constructor throw.
            Dim l_BoundSizeLoc As Rectangle = GetActiveOrSelectedBound_bmRect()

            Dim l_PPPImgBMP As New Bitmap(l_BoundSizeLoc.Width, l_BoundSizeLoc.Height, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_PPPImgBMP, l_BoundSizeLoc.X, l_BoundSizeLoc.Y, l_PPPImgBMP.Width, l_PPPImgBMP.Height, 1, False, False, True)

            Dim l_PPPImgBMPFG As New Bitmap(l_BoundSizeLoc.Width, l_BoundSizeLoc.Height, Imaging.PixelFormat.Format24bppRgb)
            ' This second render differs from the first only in its eighth argument being True,
            ' and produces the companion bitmap stored as the first image in the helper buffer.
            PPPImgActiveFrame.RenderImageIntoBitmap(l_PPPImgBMPFG, l_BoundSizeLoc.X, l_BoundSizeLoc.Y, l_PPPImgBMP.Width, l_PPPImgBMP.Height, 1, False, True, True)

            ' The clipboard gets the plain render. The helper buffer also keeps the object script
            ' with type ObjectDataString, so a paste can rebuild vector objects rather than
            ' pixels.
            SetClipboardImage(l_PPPImgBMP)

            Dim l__CopyString As String = GetActiveOrSelectedObjectsDataString(False)

            MdlMain.Glbl_CopyHelpBuffer = Nothing
            MdlMain.Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
            MdlMain.Glbl_CopyHelpBuffer.SetData(l__CopyString, l_PPPImgBMP, l_PPPImgBMPFG, CopyHelperDataType.ObjectDataString)
        Else
            MdlMain.Glbl_CopyHelpBuffer = Nothing
            ' The mask is refreshed first because SelAreaMsk_RealMaskSizeLocation and
            ' SelAreaMsk_RealMaskBuffer are read right after it.
            RefreshSelectedAreaRealMask()

            Dim l_PPPImgBMP As New Bitmap(SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_PPPImgBMP, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, l_PPPImgBMP.Width, l_PPPImgBMP.Height, 1, False, False, True)

            Dim l_PPPImgBMPFG As New Bitmap(l_PPPImgBMP.Width, l_PPPImgBMP.Height, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_PPPImgBMPFG, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, l_PPPImgBMP.Width, l_PPPImgBMP.Height, 1, False, True, True)
            If SelAreaMsk_RealMaskBuffer Is Nothing = False Then
                ' When a mask buffer exists, it is combined into the companion bitmap over its
                ' full size starting at 0,0.
                MdlBitmapMemoryBltFunctions.BitBltLowValue(l_PPPImgBMPFG, SelAreaMsk_RealMaskBuffer, 0, 0, l_PPPImgBMPFG.Width, l_PPPImgBMPFG.Height, 0, 0, 0)

            End If


            Dim l_ClsBitmapFunctions As New ClassBitmapFunctions1
            ' Both bitmaps are cropped to the same detected rectangle so they stay pixel-aligned.
            ' The originals are disposed only after cloning. An empty detected bound leaves both
            ' bitmaps uncropped.
            Dim l_VisibleBoundSizeLoc As Rectangle = l_ClsBitmapFunctions.SelectionRectBoundDetect(l_PPPImgBMPFG)

            If l_VisibleBoundSizeLoc.Width > 0 And l_VisibleBoundSizeLoc.Height > 0 Then
                Dim l_CroppedBMP As Bitmap = CType(l_PPPImgBMP.Clone(l_VisibleBoundSizeLoc, l_PPPImgBMP.PixelFormat), Bitmap)
                Dim l_CroppedBMPFG As Bitmap = CType(l_PPPImgBMPFG.Clone(l_VisibleBoundSizeLoc, l_PPPImgBMPFG.PixelFormat), Bitmap)
                l_PPPImgBMP.Dispose()
                l_PPPImgBMPFG.Dispose()
                l_PPPImgBMP = l_CroppedBMP
                l_PPPImgBMPFG = l_CroppedBMPFG
            End If


            MdlMain.Glbl_CopyHelpBuffer = Nothing
            MdlMain.Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
            ' Area copies store only the two bitmaps, companion first, with no object script.
            MdlMain.Glbl_CopyHelpBuffer.SetData(l_PPPImgBMPFG, l_PPPImgBMP)
            SetClipboardImage(l_PPPImgBMP)
        End If

        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Copy", l_ActionCommand, False)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapping as Copy, using the CopyMergedLayes action type.
    ''' </summary>
    Public Sub CopyMerged(Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Copy Merged", "Copy Merged", GeneralActionTypes.CopyMergedLayes, ExecuteActionMode.DefAutoExecute, 0)
        CopyMerged_ViaAction(l_ActionCommand, IIf(l_RecordActions = True, AddSelectActionToHistory, False))
        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Renders the whole frame at ActiveFrameWidthPx by ActiveFrameHeightPx, or the selected area
    ''' when SelectedArea is True. The last render argument is True only when more than one object
    ''' is selected. Only the bitmaps reach the helper buffer and clipboard.
    ''' </summary>
    Public Sub CopyMerged_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)

        If PPPImgActiveFrame Is Nothing = True Then
            Exit Sub
        End If


        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_DoNothing_B, "Copy", Nothing, False)
        End If

        ' The shared buffer is cleared up front and replaced once the new bitmaps are ready.
        MdlMain.Glbl_CopyHelpBuffer = Nothing

        Dim l_PasteSelObjOnly As Boolean = False

        If SelectedObjectsCount > 1 Then
            l_PasteSelObjOnly = True
        End If

        If SelectedArea = False Then
            Dim l_PPPImgBMP As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_PPPImgBMP, 0, 0, l_PPPImgBMP.Width, l_PPPImgBMP.Height, 1, False, False, l_PasteSelObjOnly)

            Dim l_PPPImgBMPFG As New Bitmap(l_PPPImgBMP.Width, l_PPPImgBMP.Height, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_PPPImgBMPFG, 0, 0, l_PPPImgBMP.Width, l_PPPImgBMP.Height, 1, False, True, l_PasteSelObjOnly)

            ' Cropping to the visible bound happens only for a multi-object selection. With zero
            ' or one selected object, the full frame size is kept.
            If l_PasteSelObjOnly = True Then
                Dim l_ClsBitmapFunctions As New ClassBitmapFunctions1
                Dim l_VisibleBoundSizeLoc As Rectangle = l_ClsBitmapFunctions.SelectionRectBoundDetect(l_PPPImgBMPFG)
                If l_VisibleBoundSizeLoc.Width > 0 And l_VisibleBoundSizeLoc.Height > 0 Then
                    Dim l_CroppedBMP As Bitmap = CType(l_PPPImgBMP.Clone(l_VisibleBoundSizeLoc, l_PPPImgBMP.PixelFormat), Bitmap)
                    Dim l_CroppedBMPFG As Bitmap = CType(l_PPPImgBMPFG.Clone(l_VisibleBoundSizeLoc, l_PPPImgBMPFG.PixelFormat), Bitmap)
                    l_PPPImgBMP.Dispose()
                    l_PPPImgBMPFG.Dispose()
                    l_PPPImgBMP = l_CroppedBMP
                    l_PPPImgBMPFG = l_CroppedBMPFG
                End If
            End If

            MdlMain.Glbl_CopyHelpBuffer = Nothing
            MdlMain.Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
            MdlMain.Glbl_CopyHelpBuffer.SetData(l_PPPImgBMPFG, l_PPPImgBMP)
            SetClipboardImage(l_PPPImgBMP)
        Else
            ' Follows the same refresh, mask and crop sequence as the area branch of
            ' Copy_ViaAction, passing l_PasteSelObjOnly to both renders.
            RefreshSelectedAreaRealMask()
            Dim l_PPPImgBMP As New Bitmap(SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_PPPImgBMP, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, l_PPPImgBMP.Width, l_PPPImgBMP.Height, 1, False, False, l_PasteSelObjOnly)

            Dim l_PPPImgBMPFG As New Bitmap(l_PPPImgBMP.Width, l_PPPImgBMP.Height, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_PPPImgBMPFG, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, l_PPPImgBMP.Width, l_PPPImgBMP.Height, 1, False, True, l_PasteSelObjOnly)
            If SelAreaMsk_RealMaskBuffer Is Nothing = False Then
                MdlBitmapMemoryBltFunctions.BitBltLowValue(l_PPPImgBMPFG, SelAreaMsk_RealMaskBuffer, 0, 0, l_PPPImgBMPFG.Width, l_PPPImgBMPFG.Height, 0, 0, 0)

            End If

            Dim l_ClsBitmapFunctions As New ClassBitmapFunctions1
            Dim l_VisibleBoundSizeLoc As Rectangle = l_ClsBitmapFunctions.SelectionRectBoundDetect(l_PPPImgBMPFG)
            If l_VisibleBoundSizeLoc.Width > 0 And l_VisibleBoundSizeLoc.Height > 0 Then
                Dim l_CroppedBMP As Bitmap = CType(l_PPPImgBMP.Clone(l_VisibleBoundSizeLoc, l_PPPImgBMP.PixelFormat), Bitmap)
                Dim l_CroppedBMPFG As Bitmap = CType(l_PPPImgBMPFG.Clone(l_VisibleBoundSizeLoc, l_PPPImgBMPFG.PixelFormat), Bitmap)
                l_PPPImgBMP.Dispose()
                l_PPPImgBMPFG.Dispose()
                l_PPPImgBMP = l_CroppedBMP
                l_PPPImgBMPFG = l_CroppedBMPFG

            End If
            MdlMain.Glbl_CopyHelpBuffer = Nothing
            MdlMain.Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
            MdlMain.Glbl_CopyHelpBuffer.SetData(l_PPPImgBMPFG, l_PPPImgBMP)
            SetClipboardImage(l_PPPImgBMP)
        End If

        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Copy", l_ActionCommand, False)
        End If

    End Sub

    ''' <summary>
    ''' The mode value is cast straight to GeneralActionTypes, so the action type number equals the
    ''' numeric value of the chosen CopyObjectPropertiesMode.
    ''' </summary>
    Public Sub CopyProperties(Optional ByVal PropertiesCopyOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Copy Properties", "Copy Properties", CType(PropertiesCopyOption, GeneralActionTypes), ExecuteActionMode.DefAutoExecute, 0)
        CopyProperties_ViaAction(l_ActionCommand, IIf(l_RecordActions = True, AddSelectActionToHistory, False))
        l_ActionCommand = Nothing
    End Sub

#End Region

#End Region

End Class
