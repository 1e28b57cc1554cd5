' Records and replays undo/redo history scripts for board resizing, cropping and layer reordering,
' and creates and restyles vector RTF text objects. Each Get…Script function writes a header, then
' key/value items joined with HistoryInfoStringValueSplitter and HistoryInfoStringItemSplitter.
' The matching Restore… routine parses that string with PharsePPP_INFO_STRING and reads each value
' back by the same key text, so key names must stay identical on both sides. A restore resizes the
' board first, then updates layers and groups found by their stored key IDs, and only then
' refreshes the view. Text property changes go from a property/value pair into an action command,
' then to each selected text object, with history entries written before and after the change.
Option Explicit On

Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Graphics
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Threading


Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Captures frame size, DPI, each layer's key ID and centre, and each group's serialised data,
    ''' indexed from 1 in frame order. RestoreAdjustBoardSizeAndResulotionScript reads the result.
    ''' When IncludeFullBGLayerData is True, layer 1 is also serialised in full with the PNG inner
    ''' format, so its pixel content can be brought back.
    ''' </summary>
    Private Function GetAdjustBoardSizeAndResulotionScript(Optional ByVal IncludeFullBGLayerData As Boolean = False) As String
        Dim l_InfoStr As String
        Dim tmpStr As String
        Dim i As Integer

        l_InfoStr = ""

        l_InfoStr = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        l_InfoStr = l_InfoStr & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter
        l_InfoStr = l_InfoStr & "ActiveFrameWi" & HistoryInfoStringValueSplitter & CStr(ActiveFrameWidthPx) & HistoryInfoStringItemSplitter
        l_InfoStr = l_InfoStr & "ActiveFrameHe" & HistoryInfoStringValueSplitter & CStr(ActiveFrameHeightPx) & HistoryInfoStringItemSplitter
        l_InfoStr = l_InfoStr & "DPI" & HistoryInfoStringValueSplitter & CStr(DPI) & HistoryInfoStringItemSplitter

        ' The count is written before the indexed items because the restore loop uses it as its
        ' upper bound to build the "PPPImageObjectsClc.(i)." keys.
        l_InfoStr = l_InfoStr & "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetLayersCount) & HistoryInfoStringItemSplitter

        Dim obj As Cls2010VectorialObject

        For i = 1 To PPPImgActiveFrame.GetLayersCount
            obj = PPPImgActiveFrame.GetLayerRef(CLng(i))

            tmpStr = "PPPImageObjectsClc.(" & CStr(i) & ")."

            ' The key ID, not the index, is what restore uses to find the layer. A layer therefore
            ' keeps its centre even if positions in the collection change.
            l_InfoStr = l_InfoStr & tmpStr & "VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & obj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

            ' The Double centres become strings by implicit conversion here and are read back with
            ' CDbl, so both ends use the same current-culture formatting.
            l_InfoStr = l_InfoStr & tmpStr & "xCenter" & HistoryInfoStringValueSplitter & obj.xCenter & HistoryInfoStringItemSplitter
            l_InfoStr = l_InfoStr & tmpStr & "yCenter" & HistoryInfoStringValueSplitter & obj.yCenter & HistoryInfoStringItemSplitter
        Next i

        Dim l_Group As ClsGroupVObj

        l_InfoStr = l_InfoStr & "Groups.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetGroupssCount) & HistoryInfoStringItemSplitter

        For i = 1 To PPPImgActiveFrame.GetGroupssCount
            l_Group = PPPImgActiveFrame.GetGroupRefByIndex(i)

            tmpStr = "Group.(" & CStr(i) & ")."

            l_InfoStr = l_InfoStr & tmpStr & "GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_Group.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            ' The group's entire data string is stored as one value and handed back unchanged to
            ' SetClassDataFromString on restore.
            l_InfoStr = l_InfoStr & tmpStr & "DataInfoStr" & HistoryInfoStringValueSplitter & l_Group.GetGroupDataToString & HistoryInfoStringItemSplitter

            l_Group = Nothing
        Next i

        ' The flag is written in both branches, so the restore can read "IncludeFullBGLayerData"
        ' without checking whether it exists.
        If IncludeFullBGLayerData Then
            l_InfoStr = l_InfoStr & "IncludeFullBGLayerData" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            obj = PPPImgActiveFrame.GetLayerRef(1)
            l_InfoStr = l_InfoStr & "FullBGLayerDataStr" & HistoryInfoStringValueSplitter & obj.GetVObjDataToString(False, True, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & HistoryInfoStringItemSplitter
        Else
            l_InfoStr = l_InfoStr & "IncludeFullBGLayerData" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        GetAdjustBoardSizeAndResulotionScript = l_InfoStr
    End Function
    ''' <summary>
    ''' Order matters here: the board is resized first, then DPI is set, layers are moved back to
    ''' their recorded centres, groups reload their data, and the optional background data is
    ''' applied. A redraw comes last. Each recorded layer key must still resolve to a layer in the
    ''' active frame.
    ''' </summary>
    Private Sub RestoreAdjustBoardSizeAndResulotionScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim l_PharseResults As Collection
        Dim TotalObjectsCount As Integer
        Dim TotalGroupsCount As Long
        Dim b_TotalRefreshRectDefined As Boolean
        Dim TotalRefreshRect As Rectangle

        Dim i As Integer
        Dim lObj As Cls2010VectorialObject

        Dim l_Kesy As String
        Dim l_InnefObjData As String

        Dim grp As ClsGroupVObj

        b_TotalRefreshRectDefined = False

        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_PharseResults)

        TotalObjectsCount = CInt(l_PharseResults("PPPImageObjectsClc.Count").FieldValue)

        ' The board is resized with zero offsets before any centre is set, so the restored centres
        ' apply to the restored board size.
        PPPImgActiveFrame.AdjustBoardSize(CLng(l_PharseResults("ActiveFrameWi").FieldValue), CLng(l_PharseResults("ActiveFrameHe").FieldValue), 0, 0)

        DPI = CDbl(l_PharseResults("DPI").FieldValue)

        If TotalObjectsCount > 0 Then

            For i = 1 To TotalObjectsCount
                l_Kesy = CStr(l_PharseResults("PPPImageObjectsClc.(" & CStr(i) & ").VobjInnerCollection_KeyID").FieldValue)

                lObj = PPPImgActiveFrame.GetLayerRef(l_Kesy)

                If b_TotalRefreshRectDefined = False Then
                    b_TotalRefreshRectDefined = True
                    TotalRefreshRect = lObj.Get_bmScreenRect
                Else
                    TotalRefreshRect = GetTotalRect(TotalRefreshRect, lObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Only the centres change here, and no re-render follows. This matches the
                ' "NoRenderNeed" script type written in the header.
                lObj.xCenter = CDbl(l_PharseResults("PPPImageObjectsClc.(" & CStr(i) & ").xCenter").FieldValue)
                lObj.yCenter = CDbl(l_PharseResults("PPPImageObjectsClc.(" & CStr(i) & ").yCenter").FieldValue)

                lObj = Nothing
            Next

        End If

        TotalGroupsCount = CLng(l_PharseResults("Groups.Count").FieldValue)

        If TotalGroupsCount > 0 Then

            For i = 1 To TotalGroupsCount
                l_Kesy = CStr(l_PharseResults("Group.(" & CStr(i) & ").GroupInnerCollection_KeyID").FieldValue)

                grp = PPPImgActiveFrame.GetGroupRef(l_Kesy)

                ' A group whose key no longer resolves is skipped, and its stored data is ignored.
                If grp IsNot Nothing Then
                    l_InnefObjData = CStr(l_PharseResults("Group.(" & CStr(i) & ").DataInfoStr").FieldValue)

                    grp.SetClassDataFromString(l_InnefObjData, True, True)
                End If

                grp = Nothing
            Next

        End If


        ' Only the exact text "Yes" triggers the background reload; the capture side writes "Yes"
        ' or "No".
        If l_PharseResults("IncludeFullBGLayerData").FieldValue = "Yes" Then
            lObj = PPPImgActiveFrame.GetLayerRef(1)
            l_InnefObjData = CStr(l_PharseResults("FullBGLayerDataStr").FieldValue)
            lObj.SetVObjDataFromString(l_InnefObjData, False, False)
            ' The layer is re-rendered after its data is replaced so that its inner buffers match
            ' the restored content before the view is redrawn.
            lObj.RenderObjectToInnerBuffers(0, True, Nothing, False)
        End If

        l_PharseResults = Nothing


        If RefreshScreen Then
            ' The whole control is refitted and redrawn, and text overlays are refreshed, because
            ' a size change can affect every part of the view.
            Call Me.FitAndRefreshCtl(-1, -1, True)
            Call RefreshAllTexts()
        End If



    End Sub

    ''' <summary>
    ''' Builds the same script as GetAdjustBoardSizeAndResulotionScript, but also stores each
    ''' layer's Angle and never includes background layer data. It is read by RestoreCropScript.
    ''' </summary>
    Private Function GetAdjustCropScript() As String
        Dim l_InfoStr As String
        Dim tmpStr As String
        Dim i As Integer

        l_InfoStr = ""

        l_InfoStr = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        l_InfoStr = l_InfoStr & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter
        l_InfoStr = l_InfoStr & "ActiveFrameWi" & HistoryInfoStringValueSplitter & CStr(ActiveFrameWidthPx) & HistoryInfoStringItemSplitter
        l_InfoStr = l_InfoStr & "ActiveFrameHe" & HistoryInfoStringValueSplitter & CStr(ActiveFrameHeightPx) & HistoryInfoStringItemSplitter
        l_InfoStr = l_InfoStr & "DPI" & HistoryInfoStringValueSplitter & CStr(DPI) & HistoryInfoStringItemSplitter

        l_InfoStr = l_InfoStr & "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetLayersCount) & HistoryInfoStringItemSplitter

        Dim obj As Cls2010VectorialObject

        For i = 1 To PPPImgActiveFrame.GetLayersCount
            obj = PPPImgActiveFrame.GetLayerRef(CLng(i))

            tmpStr = "PPPImageObjectsClc.(" & CStr(i) & ")."

            l_InfoStr = l_InfoStr & tmpStr & "VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & obj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

            l_InfoStr = l_InfoStr & tmpStr & "xCenter" & HistoryInfoStringValueSplitter & obj.xCenter & HistoryInfoStringItemSplitter
            l_InfoStr = l_InfoStr & tmpStr & "yCenter" & HistoryInfoStringValueSplitter & obj.yCenter & HistoryInfoStringItemSplitter
            ' The angle is needed because a crop restore has to put back rotation as well as
            ' position.
            l_InfoStr = l_InfoStr & tmpStr & "Angle" & HistoryInfoStringValueSplitter & obj.Angle & HistoryInfoStringItemSplitter
        Next i

        Dim l_Group As ClsGroupVObj

        l_InfoStr = l_InfoStr & "Groups.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetGroupssCount) & HistoryInfoStringItemSplitter

        For i = 1 To PPPImgActiveFrame.GetGroupssCount
            l_Group = PPPImgActiveFrame.GetGroupRefByIndex(i)

            tmpStr = "Group.(" & CStr(i) & ")."

            l_InfoStr = l_InfoStr & tmpStr & "GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_Group.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            l_InfoStr = l_InfoStr & tmpStr & "DataInfoStr" & HistoryInfoStringValueSplitter & l_Group.GetGroupDataToString & HistoryInfoStringItemSplitter

            l_Group = Nothing
        Next i

        GetAdjustCropScript = l_InfoStr
    End Function
    ''' <summary>
    ''' Restores a crop script in the same order as the board-size restore: resize, DPI, layers by
    ''' key, then groups. Here each layer is re-rendered after its centre and angle are set.
    ''' </summary>
    Private Sub RestoreCropScript(ByVal l_SelectedObjectsRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim l_PharseResults As Collection
        Dim TotalObjectsCount As Integer
        Dim TotalGroupsCount As Long

        Dim b_TotalRefreshRectDefined As Boolean
        Dim TotalRefreshRect As Rectangle

        Dim i As Integer
        Dim lObj As Cls2010VectorialObject

        Dim l_Kesy As String
        Dim l_InnefObjData As String

        Dim grp As ClsGroupVObj

        b_TotalRefreshRectDefined = False

        PharsePPP_INFO_STRING(l_SelectedObjectsRenderNeedPropertiesScript, l_PharseResults)

        TotalObjectsCount = CInt(l_PharseResults("PPPImageObjectsClc.Count").FieldValue)

        PPPImgActiveFrame.AdjustBoardSize(CLng(l_PharseResults("ActiveFrameWi").FieldValue), CLng(l_PharseResults("ActiveFrameHe").FieldValue), 0, 0)

        DPI = CDbl(l_PharseResults("DPI").FieldValue)

        If TotalObjectsCount > 0 Then

            For i = 1 To TotalObjectsCount
                l_Kesy = CStr(l_PharseResults("PPPImageObjectsClc.(" & CStr(i) & ").VobjInnerCollection_KeyID").FieldValue)

                lObj = PPPImgActiveFrame.GetLayerRef(l_Kesy)

                If b_TotalRefreshRectDefined = False Then
                    b_TotalRefreshRectDefined = True
                    TotalRefreshRect = lObj.Get_bmScreenRect
                Else
                    TotalRefreshRect = GetTotalRect(TotalRefreshRect, lObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                lObj.xCenter = CDbl(l_PharseResults("PPPImageObjectsClc.(" & CStr(i) & ").xCenter").FieldValue)
                lObj.yCenter = CDbl(l_PharseResults("PPPImageObjectsClc.(" & CStr(i) & ").yCenter").FieldValue)
                lObj.Angle = CDbl(l_PharseResults("PPPImageObjectsClc.(" & CStr(i) & ").Angle").FieldValue)
                ' The angle affects the rendered pixels, so each layer is re-rendered right after
                ' its properties are restored, unlike the board-size restore, which only moves
                ' centres.
                lObj.RenderObjectToInnerBuffers(0, True, Nothing, False)

                lObj = Nothing
            Next

        End If

        TotalGroupsCount = CLng(l_PharseResults("Groups.Count").FieldValue)

        If TotalGroupsCount > 0 Then

            For i = 1 To TotalGroupsCount
                l_Kesy = CStr(l_PharseResults("Group.(" & CStr(i) & ").GroupInnerCollection_KeyID").FieldValue)

                grp = PPPImgActiveFrame.GetGroupRef(l_Kesy)

                If grp IsNot Nothing Then
                    l_InnefObjData = CStr(l_PharseResults("Group.(" & CStr(i) & ").DataInfoStr").FieldValue)

                    grp.SetClassDataFromString(l_InnefObjData, True, True)
                End If

                grp = Nothing
            Next

        End If

        l_PharseResults = Nothing


        If RefreshScreen Then
            Call Me.FitAndRefreshCtl(-1, -1, True)

            Call RefreshAllTexts()
        End If



    End Sub



    ''' <summary>
    ''' Saves the layer order as a single value: the frame's collection key string, in current
    ''' order.
    ''' </summary>
    Private Function GetLayersOrderScript() As String
        Dim l_InfoStr As String

        l_InfoStr = ""

        l_InfoStr = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        l_InfoStr = l_InfoStr & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_LayersOrderScript" & HistoryInfoStringItemSplitter

        l_InfoStr = l_InfoStr & "InnerCollectionObjectsOrder" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetObjectsCollectionKeysStr & HistoryInfoStringItemSplitter

        GetLayersOrderScript = l_InfoStr
    End Function
    ''' <summary>
    ''' Reorders the frame's collection from the stored key string. When RefreshScreen is True, it
    ''' redraws either the full view or the union of all layers' screen rectangles, as chosen by
    ''' l_HistoryFullViewRefreshMode.
    ''' </summary>
    Private Sub RestoreLayersOrderScript(ByVal l_SelectedObjectsRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim l_PharseResults As Collection
        Dim i As Integer

        Dim b_TotalRefreshRectDefined As Boolean
        Dim TotalRefreshRect As Rectangle

        b_TotalRefreshRectDefined = False

        PharsePPP_INFO_STRING(l_SelectedObjectsRenderNeedPropertiesScript, l_PharseResults)

        Call PPPImgActiveFrame.ArrangeCollectionFromKesyStr(CStr(l_PharseResults("InnerCollectionObjectsOrder").FieldValue))


        If RefreshScreen Then

            If l_HistoryFullViewRefreshMode Then
                Call RefresfALLViewRect(False, True, False)
            Else
                ' A reorder can change which layer is on top anywhere two layers overlap, so the
                ' refresh area is the union of every layer's rectangle, widened by
                ' AdditionalFrameBorderToRefresh each time it grows.
                For i = 1 To PPPImgActiveFrame.GetLayersCount
                    If b_TotalRefreshRectDefined = False Then
                        b_TotalRefreshRectDefined = True
                        TotalRefreshRect = PPPImgActiveFrame.GetLayerRef(CLng(i)).Get_bmScreenRect
                    Else
                        TotalRefreshRect = GetTotalRect(TotalRefreshRect, PPPImgActiveFrame.GetLayerRef(CLng(i)).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If
                Next i

                Dim l_OldImage As System.Drawing.Image = PicImgV.Image
                PicImgV.Image = Nothing
                ' The old displayed image is disposed unless it is PicImgV_Image_Buffer itself,
                ' because disposing the buffer would destroy the source that the clone below is
                ' copied from.
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)

                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRefreshRect), False)
            End If

        End If

        ' Raised whether or not the screen was refreshed, so listeners see the new layer order
        ' every time.
        RaiseEvent FullyRefreshAllLayerList()

    End Sub


    ''' <summary>
    ''' The timer is switched off first, so each time it is enabled it fires only once. It then
    ''' refits the view at the pointer-scroll coordinates stored for the deferred refresh.
    ''' </summary>
    Private Sub TimerAsyncPointerScrollTool_Tick(sender As Object, e As EventArgs) Handles TimerAsyncPointerScrollTool.Tick
        TimerAsyncPointerScrollTool.Enabled = False


        Call Me.FitAndRefreshCtl(PointerScrollImage_RealXAsyncRefresh, PointerScrollImage_RealYAsyncRefresh, False)

        PicImgV.Refresh()
    End Sub


    ''' <summary>
    ''' Passes through to the active frame's FPOSImageFilePW. The getter returns Nothing when there
    ''' is no active frame. With no frame, setting the property does nothing and does not mark the
    ''' image as changed.
    ''' </summary>
    Public Property PPPImageFilePW() As String
        Get
            If PPPImgActiveFrame IsNot Nothing Then
                Return PPPImgActiveFrame.FPOSImageFilePW
            End If
            Return Nothing
        End Get
        Set(ByVal value As String)
            If PPPImgActiveFrame IsNot Nothing Then
                PPPImgActiveFrame.FPOSImageFilePW = value
                l_ImageChangedSinceLastSave = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Creates a new RTF text object from a template's text and render settings, fits its box into
    ''' the frame, renders it, and adds it to the image. A zero size gets a default size centred on
    ''' the given point, and a negative size is flipped. For example, x1 = 600 and Wi = -200 become
    ''' x1 = 400 and Wi = 200.
    ''' </summary>
    Public Sub DrawVectorialRTFText(ByRef RTFTextProperties As Cls2010VectorialObject, ByVal x1 As Integer, ByVal y1 As Integer, ByVal Wi As Integer, ByVal He As Integer, ByRef FillStyle As Cls2010Styles)
        Dim HourGlass As New ClsHourGlass
        Dim lObj As New Cls2010VectorialObject

        If Wi = 0 Then
            ' The default width is 80% of the frame width passed through LimitValue with bounds
            ' 100 and 500. Half of it is then subtracted so the box is centred on the original x1.
            Wi = CInt(LimitValue(0.8 * ActiveFrameWidthPx, 100, 500))
            x1 = CInt(x1 - Wi / 2)
        ElseIf Wi < 0 Then
            Wi = Math.Abs(Wi)
            x1 = x1 - Wi
        End If

        If He = 0 Then
            He = CInt(LimitValue(0.8 * ActiveFrameHeightPx, 100, 300))
            y1 = CInt(y1 - He / 2)
        ElseIf He < 0 Then
            He = Math.Abs(He)
            y1 = y1 - He
        End If

        ' The origin is clamped into the frame before the size is trimmed to fit. The 16-pixel
        ' minimum is applied last, so a box starting at the right edge still gets width 16. For
        ' example, with frame width 800 and x1 = 800, Wi becomes 0 and then 16.
        If x1 < 0 Then x1 = 0
        If y1 < 0 Then y1 = 0
        If x1 > ActiveFrameWidthPx Then x1 = ActiveFrameWidthPx
        If y1 > ActiveFrameHeightPx Then y1 = ActiveFrameHeightPx

        If x1 + Wi > ActiveFrameWidthPx Then Wi = ActiveFrameWidthPx - x1
        If y1 + He > ActiveFrameHeightPx Then He = ActiveFrameHeightPx - y1

        If Wi < 16 Then Wi = 16
        If He < 16 Then He = 16

        ' The counter only grows, giving each new text object a numbered default name such as
        ' "Text Block 3".
        DrawenRTFTextObjCounter = DrawenRTFTextObjCounter + 1
        lObj.ObjectName = "Text Block " & CStr(DrawenRTFTextObjCounter)

        ' Text, anti-alias, density, feather and opacity come from the template object. The fill
        ' style is passed separately, and the object starts with the width and height computed
        ' above.
        lObj.CreateVRftText(Wi, He, RTFTextProperties.RtfText, RTFTextProperties.AntiAlias, RTFTextProperties.Density, RTFTextProperties.Feather, RTFTextProperties.FillOpacity, FillStyle, 0)

        lObj.x1 = x1
        lObj.y1 = y1
        lObj.BlendMode = RTFTextProperties.BlendMode
        lObj.SharpFeather = RTFTextProperties.SharpFeather

        ' Rendered before being added, so the object already has its buffers when AddObjectToImage
        ' places it.
        lObj.RenderObjectToInnerBuffers(0, True, Nothing, False)

        AddObjectToImage(lObj, True, "Draw Shape", True, -1)

        TimerRTFTextStartUp.Enabled = False
        ' Turning the timer off and on again restarts its interval, even if it was already
        ' running.
        TimerRTFTextStartUp.Enabled = True
    End Sub

    ''' <summary>
    ''' Changes the anti-alias setting of one regular text object and re-renders it. Other object
    ''' types are left alone. Any other property name leaves the object unchanged but still
    ''' re-renders it. The refresh area joins the old and new rectangles so that pixels the text no
    ''' longer covers are also redrawn.
    ''' </summary>
    Public Sub SetObjectRTFTextProperties(ByRef l_Vobj As Cls2010VectorialObject, ByVal PropertyToChange As RTFObjectPropertyName, ByVal NewPropertyValue1 As Long, ByVal NewPropertyValue2 As Long, Optional ByVal RefreshView As Boolean = True)
        If l_Vobj.ObjectType = SelectionObjectType.type_RegularText Then
            Dim OldRect As Rectangle = l_Vobj.Get_bmScreenRect
            Dim NewRect As Rectangle
            Dim TotalRect As Rectangle

            Select Case PropertyToChange
                Case RTFObjectPropertyName.RTFTextAliasOFF
                    l_Vobj.AntiAlias = 0
                Case RTFObjectPropertyName.RTFTextAliasON
                    l_Vobj.AntiAlias = 1
            End Select

            l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)

            If RefreshView Then
                NewRect = l_Vobj.Get_bmScreenRect
                TotalRect = GetTotalRect(OldRect, NewRect, AdditionalFrameBorderToRefresh)
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps a property name and its two values in an action command, casting the RTF property enum
    ''' to the command's property type. It then delegates to the command-based overload, so every
    ''' change takes the same history path.
    ''' </summary>
    Public Function SetObjectRTFTextProperties(ByVal PropertyToChange As RTFObjectPropertyName, ByVal NewPropertyValue1 As Long, ByVal NewPropertyValue2 As Long, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand
        Dim HourGlass As New ClsHourGlass

        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue1, NewPropertyValue2)

        SetObjectRTFTextProperties = SetObjectRTFTextProperties(l_ActionCommand, RefreshView, AddChangeToHistory)

        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Applies an action command to every selected object, or to the active object when nothing is
    ''' selected. When AddChangeToHistory is True, one history entry is added before the change and
    ''' one after; the second carries the command itself. The function always returns True.
    ''' </summary>
    Public Function SetObjectRTFTextProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim TotalRefreshRect As Rectangle
        Dim b_TotalRefreshRectDefined As Boolean
        Dim l_Value1 As Integer
        Dim l_Value2 As Integer
        Dim l_PropertyName As ShapeObjectProperyName
        Dim lObj As Cls2010VectorialObject = Nothing
        Dim l_Index As Integer = 0

        b_TotalRefreshRectDefined = False

        l_PropertyName = l_ActionCommand.PropertyChangeType
        l_Value1 = CInt(l_ActionCommand.PropertyChangeParms)
        l_Value2 = CInt(l_ActionCommand.PropertyChangeParms2)

        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Text(s) Property Change", Nothing, False)
        End If

        If ObjectSelected Then
            Do While GetNextSelectedObject(l_Index, lObj)
                ' Each object is changed with its own refresh turned off. Their rectangles are
                ' joined instead, so the view is redrawn once for the whole selection.
                SetObjectRTFTextProperties(lObj, l_PropertyName, l_Value1, l_Value2, False)

                If b_TotalRefreshRectDefined = False Then
                    b_TotalRefreshRectDefined = True
                    TotalRefreshRect = lObj.Get_bmScreenRect
                Else
                    TotalRefreshRect = GetTotalRect(TotalRefreshRect, lObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    Call RefresfALLViewRect(False, True, False)
                Else
                    ' The same dispose-then-clone step as the layer-order restore: the buffer
                    ' itself is never disposed, because it is the source of the new clone.
                    If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)

                    Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRefreshRect), False)
                End If
            End If
        Else
            ' With no selection, the active object is changed alone and does its own old/new
            ' rectangle refresh when RefreshView is True.
            SetObjectRTFTextProperties(PPPImgActiveFrame_ActiveObject, l_PropertyName, l_Value1, l_Value2, RefreshView)
        End If

        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Text(s) Property Change", l_ActionCommand, False)
        End If

        SetObjectRTFTextProperties = True
    End Function


End Class
