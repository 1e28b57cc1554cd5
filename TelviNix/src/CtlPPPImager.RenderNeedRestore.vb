' Restores vectorial objects of the active frame from a history script. The script is parsed into
' a keyed collection. Saved geometry, line, shape, text and font values are written back onto each
' selected object and onto the active object, and group data is reloaded. Each restored object is
' re-rendered into its inner buffers, and one redraw rectangle collects its screen rectangle from
' before and after the restore. That rectangle then drives a partial repaint of PicImgV from
' PicImgV_Image_Buffer, unless full-view refresh mode is on or the caller turns the repaint off.
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports IEvolution2
Imports Telerik.WinControls.UI
Imports SkinSoft.VisualStyler
Imports VB = Microsoft.VisualBasic




Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region " Membres "


    '-------------------------------------------------------------------------'
    '-----------------Variables d'affichage (PicImgV)-------------------------'

   

#End Region
#Region "Variables"

#End Region
#Region "Refresh Methods"
#Region "Methodes correspondant ‡ des Commandes"
    ''' <summary>
    ''' Every key read below must be in the script, because a Collection lookup on an absent key
    ''' throws. If, for example, "Groups.Count" is missing, the restore stops part way, and the
    ''' objects handled before that point keep their changed values. With RefreshScreen False,
    ''' objects and groups are still restored but nothing is repainted.
    ''' </summary>
    Private Sub RestoreSelectedObjectsRenderNEEDPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim brct As System.Drawing.Rectangle
        Dim brctSpecific As System.Drawing.Rectangle
        Dim ObjectsCount As Long
        Dim i As Integer
        Dim res As String
        Dim l_PPPDataCollection As Collection
       
        Dim l_SelectedObjectsCount As Integer
        Dim l_SelectedObjectsClc As Collection


        ' brctFlag tells whether brct already holds a rectangle. While it is False, the first
        ' rectangle found replaces brct's default value instead of being merged with it. If no
        ' selected object is listed and no layer matches the active key, brct keeps its default
        ' value when the partial refresh uses it.
        Dim brctFlag As Boolean = False

        ' PharsePPP_INFO_STRING fills l_PPPDataCollection by reference. Each item is then read
        ' through its FieldValue and is keyed by a dotted path name.
        Call MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_PPPDataCollection)
        ' The active object is identified only by its inner-collection key, which the layer loop
        ' further down matches against the frame's layers.
        Dim l_PPPImgActiveFrame_ActiveObject_KeyID As String = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        l_SelectedObjectsCount = l_PPPDataCollection("PPPSelectedObjectsClc.Count").FieldValue
        ' Restauration des objets S√©l√©ctionn√©s (Updating)

        If l_SelectedObjectsCount > 0 Then
            Dim i1 As Integer
            Dim l_PPPImgObj_KeyID As String
            Dim l_PPPImgObj As Cls2010VectorialObject
            For i1 = 1 To l_SelectedObjectsCount
                ' Per-object keys embed the 1-based index in parentheses. For i1 = 2 the lookup is
                ' "PPPSelectedObjectsClc.(2).VobjInnerCollection_KeyID", and the object's
                ' properties follow the same pattern, such as "PPPSelectedObjectsClc.(2).Width".
                ' Objects are found in the frame by key, not by position, so their current layer
                ' order does not matter.
                l_PPPImgObj_KeyID = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").VobjInnerCollection_KeyID").FieldValue
                l_PPPImgObj = PPPImgActiveFrame.GetLayerRef(l_PPPImgObj_KeyID)
                If brctFlag = False Then
                    brctFlag = True
                    ' The rectangle is read before the saved values are applied, so the redraw
                    ' area covers where the object sat before this restore. Its rectangle after the
                    ' re-render below is added as well, for where the restore puts it.
                    brct = l_PPPImgObj.Get_bmScreenRect()
                Else
                    ' Later objects are merged into the running rectangle, and GetTotalRect is
                    ' given AdditionalFrameBorderToRefresh for each merge.
                    brct = MdlMain.GetTotalRect(brct, l_PPPImgObj.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                End If

                ' Size, center and angle are set first, then clipping, curve points, line, shape,
                ' text and font settings. The render call comes only after all of them are
                ' assigned.
                l_PPPImgObj.Width = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").Width").FieldValue
                l_PPPImgObj.Height = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").Height").FieldValue
                l_PPPImgObj.xCenter = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").xCenter").FieldValue
                l_PPPImgObj.yCenter = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").yCenter").FieldValue
                l_PPPImgObj.Angle = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").Angle").FieldValue
                ' BorderClipings is not replaced. Its existing instance reloads itself from the
                ' saved string.
                l_PPPImgObj.BorderClipings.SetClassDataFromString(l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").BorderClipings").FieldValue)
                l_PPPImgObj.CurveObjPointsString = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").CurveObjPointsString").FieldValue
                l_PPPImgObj.LineW = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").LineW").FieldValue
                l_PPPImgObj.LineSCap = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").LineSCap").FieldValue
                l_PPPImgObj.LineECap = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").LineECap").FieldValue
                l_PPPImgObj.LineBOTHDashStyleAndCap = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").LineBOTHDashStyleAndCap").FieldValue
                l_PPPImgObj.LineJoinMode = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").LineJoinMode").FieldValue
                l_PPPImgObj.ShapeOutlineW = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").ShapeOutlineW").FieldValue
                l_PPPImgObj.ShapeLibrary = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").ShapeLibrary").FieldValue
                l_PPPImgObj.ShapeID = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").ShapeID").FieldValue
                l_PPPImgObj.ShapeDrawStyle = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").ShapeDrawStyle").FieldValue
                l_PPPImgObj.ObjectAlphaMaskEnabled = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").ObjectAlphaMaskEnabled").FieldValue
                l_PPPImgObj.RtfText = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").RtfText").FieldValue
                l_PPPImgObj.AntiAlias = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").AntiAlias").FieldValue
                l_PPPImgObj.TextPath = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").TextPath").FieldValue
                l_PPPImgObj.TextOverPath_Path = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").TextOverPath_Path").FieldValue
                ' A new StdFont is built for each object, so restored objects never share one font
                ' instance from this loop.
                Dim l_PPPImgObj_Font As New StdFont
                l_PPPImgObj_Font.Style = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").FontTextOverPath.Style").FieldValue
                l_PPPImgObj_Font.Size = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").FontTextOverPath.Size").FieldValue
                ' The saved family name goes through CStr and into a new FontFamily. A family that
                ' is not installed makes the FontFamily constructor throw.
                l_PPPImgObj_Font.Name = New FontFamily(CStr(l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").FontTextOverPath.Name.Name").FieldValue))
                l_PPPImgObj.FontTextOverPath = l_PPPImgObj_Font
                l_PPPImgObj.PathInsetPre = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").PathInsetPre").FieldValue
                l_PPPImgObj.PathTensPre = l_PPPDataCollection("PPPSelectedObjectsClc.(" & i1 & ").PathTensPre").FieldValue
                ' Rendering once, after every saved value is in place, draws the object with its
                ' complete restored state rather than after each property.
                l_PPPImgObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                brct = MdlMain.GetTotalRect(brct, l_PPPImgObj.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                l_PPPImgObj = Nothing
            Next
        End If

        ' The active object is found by walking the layers by index, because
        ' SetActiveObjectByIndex takes an index rather than a key.
        ObjectsCount = PPPImgActiveFrame.GetLayersCount
        Dim l_PPPImgObj_Key As String
        Dim l_PPPImgActiveObj As Cls2010VectorialObject
        For i = 1 To ObjectsCount
            l_PPPImgObj_Key = PPPImgActiveFrame.GetLayerRef(i).VobjInnerCollection_KeyID
            If l_PPPImgObj_Key = l_PPPImgActiveFrame_ActiveObject_KeyID Then
                ' The matching layer is made active whether or not its properties are restored.
                ' The reference returned here is the one that receives the saved values.
                l_PPPImgActiveObj = SetActiveObjectByIndex(i, False, True)
                If brctFlag = False Then
                    brctFlag = True
                    ' As with the selected objects, this rectangle is taken before the active
                    ' object's saved properties are written back, and its rectangle after them is
                    ' added once it is re-rendered.
                    brct = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect()
                Else
                    brct = MdlMain.GetTotalRect(brct, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                ' Only the value "Yes" restores the active object's properties. With any other
                ' value the object is not re-rendered, and only its pre-restore rectangle goes
                ' into brct.
                If l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes" Then
                    l_PPPImgActiveObj.Width = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.Width").FieldValue
                    l_PPPImgActiveObj.Height = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.Height").FieldValue
                    l_PPPImgActiveObj.xCenter = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.xCenter").FieldValue
                    l_PPPImgActiveObj.yCenter = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.yCenter").FieldValue
                    l_PPPImgActiveObj.Angle = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.Angle").FieldValue
                    l_PPPImgActiveObj.BorderClipings.SetClassDataFromString(l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.BorderClipings").FieldValue)
                    l_PPPImgActiveObj.CurveObjPointsString = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.CurveObjPointsString").FieldValue
                    l_PPPImgActiveObj.LineW = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.LineW").FieldValue
                    l_PPPImgActiveObj.LineSCap = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.LineSCap").FieldValue
                    l_PPPImgActiveObj.LineECap = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.LineECap").FieldValue
                    l_PPPImgActiveObj.LineBOTHDashStyleAndCap = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.LineBOTHDashStyleAndCap").FieldValue
                    l_PPPImgActiveObj.LineJoinMode = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.LineJoinMode").FieldValue
                    l_PPPImgActiveObj.ShapeOutlineW = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.ShapeOutlineW").FieldValue
                    l_PPPImgActiveObj.ShapeLibrary = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.ShapeLibrary").FieldValue
                    l_PPPImgActiveObj.ShapeID = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.ShapeID").FieldValue
                    l_PPPImgActiveObj.ShapeDrawStyle = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.ShapeDrawStyle").FieldValue
                    l_PPPImgActiveObj.ObjectAlphaMaskEnabled = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled").FieldValue
                    l_PPPImgActiveObj.RtfText = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.RtfText").FieldValue
                    l_PPPImgActiveObj.AntiAlias = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.AntiAlias").FieldValue
                    l_PPPImgActiveObj.TextPath = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.TextPath").FieldValue
                    l_PPPImgActiveObj.TextOverPath_Path = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.TextOverPath_Path").FieldValue
                    Dim l_PPPImgFrameObj_Font As New StdFont
                    l_PPPImgFrameObj_Font.Style = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.FontTextOverPath.Style").FieldValue
                    l_PPPImgFrameObj_Font.Size = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.FontTextOverPath.Size").FieldValue
                    l_PPPImgFrameObj_Font.Name = New FontFamily(CStr(l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name.Name").FieldValue))
                    l_PPPImgActiveObj.FontTextOverPath = l_PPPImgFrameObj_Font
                    l_PPPImgActiveObj.PathInsetPre = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.PathInsetPre").FieldValue
                    l_PPPImgActiveObj.PathTensPre = l_PPPDataCollection("PPPImgActiveFrame_ActiveObject.PathTensPre").FieldValue
                    ' As with the selected objects, rendering follows the last assignment, and the
                    ' rectangle after the render is merged on the next line.
                    l_PPPImgActiveObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                    brct = MdlMain.GetTotalRect(brct, l_PPPImgActiveObj.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                    l_PPPImgActiveObj = Nothing
                End If
                ' Exit For stops at the first layer whose key matches. If none matches, no object
                ' is activated and this loop adds nothing to brct.
                Exit For
            End If
        Next i

        ' Restauration des objets Group


        Dim GroupsCount As Long
        ' Groups use their own count and "Group.(i)." keys. For example, with i = 1 the data
        ' string is read from "Group.(1).DataInfoStr".
        GroupsCount = l_PPPDataCollection("Groups.Count").FieldValue
        If GroupsCount > 0 Then
            Dim l_PPPGroupObj_KeyID As String
            Dim l_PPPGroupObj As ClsGroupVObj
            For i = 1 To GroupsCount
                l_PPPGroupObj_KeyID = l_PPPDataCollection("Group.(" & i & ").GroupInnerCollection_KeyID").FieldValue
                l_PPPGroupObj = PPPImgActiveFrame.GetGroupRef(l_PPPGroupObj_KeyID)
                ' A saved group that the frame no longer holds is skipped without error. Group
                ' restores add nothing to brct, so they only show through a full-view refresh or
                ' through overlap with the object rectangles.
                If l_PPPGroupObj IsNot Nothing Then
                    l_PPPGroupObj.SetClassDataFromString(l_PPPDataCollection("Group.(" & i & ").DataInfoStr").FieldValue, True, True)
                End If
                l_PPPGroupObj = Nothing
            Next
        End If

        l_PPPDataCollection = Nothing


        If RefreshScreen = True Then
            ' In full-view history mode the accumulated brct is ignored and the whole view is
            ' refreshed.
            If l_HistoryFullViewRefreshMode Then
                RefresfALLViewRect((False), (True), (False))
            Else
                ' The displayed image is disposed only when it is a different object from
                ' PicImgV_Image_Buffer, so the buffer itself is never disposed here.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing

                ' PicImgV then shows a clone of the buffer, so the displayed image and the buffer
                ' are separate bitmaps after this line.
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                ' brct is passed through LimitAnyRealRectToViewRect before the partial refresh,
                ' which takes the rectangle in real coordinates.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(brct), (False))
            End If
        End If

        End Sub
#End Region
#End Region


End Class
