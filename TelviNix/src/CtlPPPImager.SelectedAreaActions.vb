Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text


Imports BelviVex.ClassBitmapFunctions1
Imports BelviVex.IpPicSharpTools

Imports TelviNix.Cls2010GdiPlusDraw
Imports TelviNix.Cls2010Styles

Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.RadItemExtensions

Imports System.Math


Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "


#End Region


 

#Region " Change selected Area Object Size "
    Public Sub ChangeSelectedAreaGrouByWiHe_ByDelta(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand,
                                           Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim l_KeepAspectRatio As Boolean


        If AddSelectActionToHistory Then
            Dim l_UndoActionCommand As New ClsChangeObjectPropertiesActionCommand
            ' The undo step is a copy of the command with both deltas negated, so running it
            ' shrinks by the amount this call grows.
            l_ActionCommand.CloneTo(l_UndoActionCommand)
            l_UndoActionCommand.NewSizeOrDelta.X = -l_ActionCommand.NewSizeOrDelta.X
            l_UndoActionCommand.NewSizeOrDelta.Y = -l_ActionCommand.NewSizeOrDelta.Y
            If AddSelectActionToHistory Then
                ' The B step is recorded before anything changes and the A step after the change,
                ' which brackets the resize in history.
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Resize Selection", l_UndoActionCommand, False)
            End If
            l_UndoActionCommand = Nothing
        End If


        Dim l_GroupVobj As ClsGroupVObj

        Dim l_VobjRef As Cls2010VectorialObject
        Dim i As Long

        Dim l_x As Double
        Dim l_y As Double

        Dim l_SrcObj_NegativeWi As Boolean
        Dim l_SrcObj_NegativeHe As Boolean



        Dim ObjDelta_Wi, ObjDelta_He As Long
        ObjDelta_Wi = l_ActionCommand.NewSizeOrDelta.X
        ObjDelta_He = l_ActionCommand.NewSizeOrDelta.Y
        l_KeepAspectRatio = l_ActionCommand.NewSizeKeepAspectRatio

        Dim l_TransformAction As ObjectResizeAndMoveModeEnum
        l_TransformAction = l_ActionCommand.NewSizeTransformAction
        l_SrcObj_NegativeWi = l_ActionCommand.NewSize_SrcObj_NegativeWi
        l_SrcObj_NegativeHe = l_ActionCommand.NewSize_SrcObj_NegativeHe


        Dim l_WidthRatio, l_HeightRatio As Double

        l_GroupVobj = Me.PPPSelectedAreas_Group

        Dim l_GroupCenterX, l_GroupCenterY As Double


        l_GroupCenterX = l_GroupVobj.xCenter
        l_GroupCenterY = l_GroupVobj.yCenter


        ' Each object gets a share of the delta in proportion to its own size. Example: group
        ' width 200 and delta 50 give ratio 0.25, so an object 80 wide grows by 20. A zero group
        ' width or height makes the ratio infinite or NaN.
        l_WidthRatio = ObjDelta_Wi / l_GroupVobj.Width
        l_HeightRatio = ObjDelta_He / l_GroupVobj.Height


        Dim l_VobjOldWidth As Double
        Dim l_VobjOldHeight As Double

        Dim l_VobjOldXCenter As Double
        Dim l_VobjOldYCenter As Double


        ' The ratios and the group center are read before this loop, and the group itself is
        ' resized only after it, so every object scales against the unchanged group size. Group
        ' indices run from 1 to the count.
        For i = 1 To l_GroupVobj.GroupObjectsCount
            l_VobjRef = l_GroupVobj.GetGroupedObjectByIdx(i)

            'We Resize the object relative to its previouse center point
            l_VobjOldWidth = l_VobjRef.Width
            l_VobjOldHeight = l_VobjRef.Height
            Me.ChangeObjectByWiHe_ByDelta(l_VobjRef, l_VobjOldWidth * l_WidthRatio, l_VobjOldHeight * l_HeightRatio, l_TransformAction, l_KeepAspectRatio, False, False, l_SrcObj_NegativeWi, l_SrcObj_NegativeHe)


            l_VobjOldXCenter = l_VobjRef.xCenter
            l_VobjOldYCenter = l_VobjRef.yCenter
            'We must rotate the vector into the uniform grid position
            RotateSinglePointDBL(l_GroupCenterX, l_GroupCenterY, l_VobjOldXCenter, l_VobjOldYCenter, -l_GroupVobj.Angle, l_x, l_y, 0, False)
            ' Scales the center's offset from the group center by the object's actual new/old
            ' width ratio, so a size adjusted by aspect-ratio locking still moves the center
            ' consistently. Example: group center x 100, object center x 140, width 80 becoming
            ' 100 gives 100 + 40 * 1.25 = 150. A zero old width or height divides by zero.
            l_x = ((l_x - l_GroupCenterX) * (l_VobjRef.Width / l_VobjOldWidth)) + l_GroupCenterX
            l_y = ((l_y - l_GroupCenterY) * (l_VobjRef.Height / l_VobjOldHeight)) + l_GroupCenterY

            'We must rotate back the new point
            l_VobjOldXCenter = l_x
            l_VobjOldYCenter = l_y
            ' Rotates the scaled point back by the group angle so the object keeps its place
            ' inside a rotated group.
            RotateSinglePointDBL(l_GroupCenterX, l_GroupCenterY, l_VobjOldXCenter, l_VobjOldYCenter, l_GroupVobj.Angle, l_x, l_y, 0, False)
            l_VobjRef.xCenter = l_x
            l_VobjRef.yCenter = l_y
        Next


        'Finaly we do changed the Groub size also
        ChangeGroupByWiHe_ByDelta(l_GroupVobj, ObjDelta_Wi, ObjDelta_He, l_TransformAction, l_KeepAspectRatio, l_SrcObj_NegativeWi, l_SrcObj_NegativeHe)

        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Resize Selection", l_ActionCommand, False)
        End If

    End Sub


    Public Sub ChangeSelectedAreaGrouByWiHe_ByDelta_PreviewForMouseMoveEvent(ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal KeepAspectRatio As Boolean, ByVal TransformAction As ObjectResizeAndMoveModeEnum, _
                                               Optional ByVal SrcObj_NegativeWi As Boolean = False, Optional ByVal SrcObj_NegativeHe As Boolean = False)


        Dim l_ViewAdapter As New ClsViewAdapter
        ' The preview works on a copy of the view adapter so the position changes below never
        ' touch the live adapter.
        ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)

    
        ' The display image is rebuilt from the buffer on every mouse move, so earlier preview
        ' frames never accumulate on screen.
        Dim l_OldDisplayImage As Image = Me.PicImgV.Image
        Me.PicImgV.Image = Nothing
        Me.PicImgV.Image = DirectCast(Me.PicImgV_Image_Buffer.Clone, Bitmap)
        If l_OldDisplayImage IsNot Nothing AndAlso l_OldDisplayImage IsNot Me.PicImgV_Image_Buffer Then l_OldDisplayImage.Dispose()

        Dim l_Bitmap As Bitmap

        l_Bitmap = New Bitmap(PicImgV.Image.Width, PicImgV.Image.Height, Imaging.PixelFormat.Format24bppRgb)
      
        Dim old_x As Double
        Dim old_y As Double


        Dim l_GroupVobj As ClsGroupVObj

        Dim l_VobjRef As Cls2010VectorialObject
        Dim i As Long

        Dim l_x As Double
        Dim l_y As Double


        Dim l_WidthRatio, l_HeightRatio As Double
        Dim l_GroupOldWidth, l_GroupOldHeight As Double

        l_GroupVobj = Me.PPPSelectedAreas_Group

        Dim l_VobjOldWidth() As Double
        Dim l_VobjOldHeight() As Double

        ' ReDim takes the upper bound, so these arrays hold Count + 1 items. Index 0 is unused
        ' because group objects are indexed from 1.
        ReDim l_VobjOldWidth(l_GroupVobj.GroupObjectsCount)
        ReDim l_VobjOldHeight(l_GroupVobj.GroupObjectsCount)

        Dim l_VobjOldXCenterPoint() As Double
        Dim l_VobjOldYCenterPoint() As Double

        ReDim l_VobjOldXCenterPoint(l_GroupVobj.GroupObjectsCount)
        ReDim l_VobjOldYCenterPoint(l_GroupVobj.GroupObjectsCount)

        Dim l_VobjOldXCenter As Double
        Dim l_VobjOldYCenter As Double


        Dim l_GroupCenterX As Double
        Dim l_GroupCenterY As Double


        l_GroupCenterX = l_GroupVobj.xCenter
        l_GroupCenterY = l_GroupVobj.yCenter

        l_WidthRatio = ObjDelta_Wi / l_GroupVobj.Width
        l_HeightRatio = ObjDelta_He / l_GroupVobj.Height


        For i = 1 To l_GroupVobj.GroupObjectsCount
            l_VobjRef = l_GroupVobj.GetGroupedObjectByIdx(i)

            'We Resize the object relative to its previouse center point
            l_VobjOldWidth(i) = l_VobjRef.Width
            l_VobjOldHeight(i) = l_VobjRef.Height
            l_VobjOldXCenterPoint(i) = l_VobjRef.xCenter
            l_VobjOldYCenterPoint(i) = l_VobjRef.yCenter
            Me.ChangeObjectByWiHe_ByDelta(l_VobjRef, l_VobjOldWidth(i) * l_WidthRatio, l_VobjOldHeight(i) * l_HeightRatio, TransformAction, KeepAspectRatio, False, True, SrcObj_NegativeWi, SrcObj_NegativeHe)

            l_VobjOldXCenter = l_VobjRef.xCenter
            l_VobjOldYCenter = l_VobjRef.yCenter
            'We must rotate the vector into the uniform grid position
            RotateSinglePointDBL(l_GroupCenterX, l_GroupCenterY, l_VobjOldXCenter, l_VobjOldYCenter, -l_GroupVobj.Angle, l_x, l_y, 0, False)
            l_x = ((l_x - l_GroupCenterX) * (l_VobjRef.Width / l_VobjOldWidth(i))) + l_GroupCenterX
            l_y = ((l_y - l_GroupCenterY) * (l_VobjRef.Height / l_VobjOldHeight(i))) + l_GroupCenterY

            'We must rotate back the new point
            l_VobjOldXCenter = l_x
            l_VobjOldYCenter = l_y
            RotateSinglePointDBL(l_GroupCenterX, l_GroupCenterY, l_VobjOldXCenter, l_VobjOldYCenter, l_GroupVobj.Angle, l_x, l_y, 0, False)
            l_VobjRef.xCenter = l_x
            l_VobjRef.yCenter = l_y

            l_VobjRef = Nothing
        Next

        ' The group's size and center are saved before the group resize so they can be put back
        ' once the preview is drawn.
        l_GroupOldWidth = l_GroupVobj.Width
        l_GroupOldHeight = l_GroupVobj.Height
        old_x = l_GroupVobj.xCenter
        old_y = l_GroupVobj.yCenter

        'We do resize the GROUP
        ChangeGroupByWiHe_ByDelta(l_GroupVobj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, SrcObj_NegativeWi, SrcObj_NegativeHe)


        For i = 1 To l_GroupVobj.GroupObjectsCount
            l_VobjRef = l_GroupVobj.GetGroupedObjectByIdx(i)
            With l_ViewAdapter
                .RealX = l_VobjRef.xCenter
                .RealY = l_VobjRef.yCenter
                .RealWidth = l_VobjRef.Width
                .RealHeight = l_VobjRef.Height

                ' The drawing position is shifted by the live adapter's view origin before drawing
                ' into the preview bitmap.
                .ViewX -= Me.ViewAdapter.ViewX
                .ViewY -= Me.ViewAdapter.ViewY
            End With

            ' The outline is drawn opaque in a colour whose blue part is taken from the fill
            ' colour. Alpha is 128 when that blue value is above 32, and 255 otherwise.
            l_VobjRef.RenderObjectPreivewSemiTransToHDC(l_Bitmap, l_ViewAdapter.ViewX, l_ViewAdapter.ViewY, l_ViewAdapter.Zoom, IIf(l_VobjRef.FillStyle.PosStyleType_m_SolidColor.B > 32, 128, 255), Color.FromArgb(255, 0, 0, l_VobjRef.FillStyle.PosStyleType_m_SolidColor.B), Nothing, False)

            l_VobjRef = Nothing
        Next


        Me.ActiveIntractedObject = InteractObjectType.SelectedArea
        Me.RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)


        ' Every size and center changed above is put back here, so the preview leaves the group
        ' and its objects as they were before the call.
        l_GroupVobj.Width = l_GroupOldWidth
        l_GroupVobj.Height = l_GroupOldHeight

        l_GroupVobj.xCenter = old_x
        l_GroupVobj.yCenter = old_y


        For i = 1 To l_GroupVobj.GroupObjectsCount
            l_VobjRef = l_GroupVobj.GetGroupedObjectByIdx(i)

            l_VobjRef.Width = l_VobjOldWidth(i)
            l_VobjRef.Height = l_VobjOldHeight(i)

            l_VobjRef.xCenter = l_VobjOldXCenterPoint(i)
            l_VobjRef.yCenter = l_VobjOldYCenterPoint(i)

            l_VobjRef = Nothing
        Next


        'We copy the new object into the picttureimager to overlay the one we are resizing at the moment

        Dim l_Draw As New Cls2010GdiPlusDraw

        ' The preview bitmap is drawn over the display image at full opacity. It is disposed right
        ' after.
        l_Draw.SetImageBitmap(Me.PicImgV.Image)
        l_Draw.DrawImageSpecial1(l_Bitmap, 0, 0, 255)
        l_Draw = Nothing
        l_Bitmap.Dispose()
        l_Bitmap = Nothing

        Me.PicImgV.Refresh()

    End Sub
#End Region

#Region " Delete / Clear selected area "

    Public Sub DeleteOrClearSelectedArea(ByVal l_RunCommandMode As RasterActionMode, _
                            Optional ByRef l_BGStyle As Cls2010Styles = Nothing, _
                            Optional ByVal ShowRaterizeMessageAlert As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal RefreshSelAreaMask As Boolean = True, Optional ByVal SaveActionToHistory As Boolean = True)

        ' The mode selects between deleting and clearing the selection content. The remaining
        ' arguments are passed on unchanged.
        Me.ApplyRasterAction(RasterActionType.ClearBitmapArea, SaveActionToHistory, "Delete/Clear Selected Area", RefreshSelAreaMask, Nothing, VObj_BlendMode.VObj_Blend_Normal, False, 255, 0, 0, 0, 0, 0, 0, l_RunCommandMode, l_BGStyle, ShowRaterizeMessageAlert, RefreshView, 0, 0, 0, 0)

    End Sub

#End Region

#Region " Float selected area"


    ''' <summary>
    ''' Lifts the visible content of the selected area into a new floating object and clears it from
    ''' the image. Returns False when there is no selected area or it holds no visible data.
    ''' </summary>
    Public Function FloatSelectedAreaContect(Optional ByVal SaveActionToHistory As Boolean = True, Optional ByVal ShowMsgAlerts As Boolean = True) As Boolean


        FloatSelectedAreaContect = False

        If Me.SelectedArea = False Then
            Exit Function
        End If

        If Me.IsAreaContainsVisibleData = False Then
            If ShowMsgAlerts Then
                MsgBox("No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area")
            End If
            Exit Function
        End If


        Dim l_RightObjectRef As Cls2010VectorialObject
        Dim l_LeftObjectRef As Cls2010VectorialObject

        Dim l_PicRightMask As System.Drawing.Bitmap
        Dim l_PicLeftMask As System.Drawing.Bitmap

        Dim l_LeftScreenX1 As Long
        Dim l_LeftScreenY1 As Long
        Dim l_Wi As Long
        Dim l_He As Long


        'We want to include all active layers uinto the 
        'selected area ....

        Dim l_RightLayersIcludedIMGdata As Boolean
        Dim ReduceTotaLUndoDataMBLimit As Boolean


        ReduceTotaLUndoDataMBLimit = True

        l_RightLayersIcludedIMGdata = True


        'We make a new object
        'We will make a vectorial object , which will have two Extractbitmaps (since we will define two osurce images)
        '1 . The Original masked image with contants background color
        '2 . The Original masked image with transparent background color so only the retgion that belongs cto the object
        '    is of the actual color rest is transparent ..


        'We kind of try to simulate a floating rater object :-)

        'We do refresh the selected area mask just in case
        Me.RefreshSelectedAreaRealMask()

        'We do render the active object first for the vectorial representatipnb

        l_PicRightMask = New Bitmap(Me.SelAreaMsk_RealMaskSizeLocation.Width, Me.SelAreaMsk_RealMaskSizeLocation.Height, Imaging.PixelFormat.Format24bppRgb)


        'First the rihgt bitmap  - the one we are going to extranct to the new object ..
        Me.PPPImgActiveFrame.RenderImageIntoBitmap(l_PicRightMask, Me.SelAreaMsk_RealMaskSizeLocation.X, Me.SelAreaMsk_RealMaskSizeLocation.Y, l_PicRightMask.Width, l_PicRightMask.Height, 1, False, False, l_RightLayersIcludedIMGdata)

        'Next we will do render the left bitmap - the area we are going tio leave empty after the right object is extracted
        'so we also will have the undo data (in case) :-)
        l_PicLeftMask = New Bitmap(l_PicRightMask.Width, l_PicRightMask.Height, Imaging.PixelFormat.Format24bppRgb)
        Me.PPPImgActiveFrame.RenderImageIntoBitmap(l_PicLeftMask, Me.SelAreaMsk_RealMaskSizeLocation.X, Me.SelAreaMsk_RealMaskSizeLocation.Y, l_PicRightMask.Width, l_PicRightMask.Height, 1, False, True, l_RightLayersIcludedIMGdata)

        'We create the mask in the left bitmaop where we want to leave the Righjt imdges empty
        If Not Me.SelAreaMsk_RealMaskBuffer Is Nothing Then
            ' Applies the selection mask to the left bitmap, keeping the part outside the
            ' selection. The step is skipped when no mask buffer exists.
            BitBltLowValue(l_PicLeftMask, SelAreaMsk_RealMaskBuffer, 0, 0, l_PicLeftMask.Width, l_PicLeftMask.Height, 0, 0, 0)
        End If

        'WE have to se if the selection contains actually data
        'The selection might have been crated only to hide some portion of the d
        Dim l_BMPR As New BelviVex.ClassBitmapFunctions1
        Dim l_ResultRect As Rectangle

        ' Trims both bitmaps to the bounds found in the masked left bitmap. An empty result leaves
        ' them at full mask size, and the offset added below is then zero.
        l_ResultRect = l_BMPR.SelectionRectBoundDetect(l_PicLeftMask)
        If l_ResultRect.Width > 0 And l_ResultRect.Height > 0 Then
            Dim l_OldRightMask As Bitmap = l_PicRightMask
            Dim l_OldLeftMask As Bitmap = l_PicLeftMask
            l_PicRightMask = l_PicRightMask.Clone(l_ResultRect, l_PicRightMask.PixelFormat)
            l_PicLeftMask = l_PicLeftMask.Clone(l_ResultRect, l_PicLeftMask.PixelFormat)
            l_OldRightMask.Dispose()
            l_OldLeftMask.Dispose()
        End If


        'We will remove the visible data of the area ..
        Me.DeleteOrClearSelectedArea(RasterActionMode.RunActionOnObjectBitmapANDMask, , False, False, False, SaveActionToHistory)
        Me.SetONautoRunLastHistoryAction()

        ' Both bitmaps were captured before the clear above removed the data. The selection is
        ' dropped before the new object is added.
        Me.SelectNoneArea(False, SaveActionToHistory)
        Me.SetONautoRunLastHistoryAction()

        l_RightObjectRef = New Cls2010VectorialObject
        l_RightObjectRef.CreateVecBitmap(l_PicRightMask, l_PicLeftMask, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
        ' The object is placed at the mask origin plus the trim offset, so the content stays where
        ' it was in the image.
        l_RightObjectRef.bmScreenLeft = Me.SelAreaMsk_RealMaskSizeLocation.X + l_ResultRect.X
        l_RightObjectRef.bmScreenTop = Me.SelAreaMsk_RealMaskSizeLocation.Y + l_ResultRect.Y

        'We then add it to image ,snd also prepare the undo-redo info
        Me.AddObjectToImage(l_RightObjectRef, SaveActionToHistory, "Drag Selection Content", True, -1)
        Me.SetONautoRunLastHistoryAction()

        l_PicRightMask = Nothing
        l_PicRightMask = Nothing
        l_RightObjectRef = Nothing

        Me.SetONautoRunLastHistoryAction()
        FloatSelectedAreaContect = True
        RaiseEvent SelectedAreaChanged()

    End Function


#End Region

#Region " Crop selected area "


    Sub CropSelectedArea(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddToHistory As Boolean = True, Optional ByVal ShowAlerts As Boolean = True)

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("CropSelection", "Crop Selection", GeneralActionTypes.SelectionCrop, ExecuteActionMode.DefAutoExecute, 0)

        CropSelectedArea_ViaAction(l_ActionCommand, RefreshView, AddToHistory, ShowAlerts)

        l_ActionCommand = Nothing

    End Sub


    ''' <summary>
    ''' Crop steps: invert the selection and clear everything outside the original area on all
    ''' objects, then invert back. Next, shrink the board to the box of the selected pixels and
    ''' shift the content to the origin. Example: an area bounded at (30,40), 200x100 in size,
    ''' gives a 200x100 board with the content moved by (-30,-40). Returns True only when the crop
    ''' runs to the end.
    ''' </summary>
    Function CropSelectedArea_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal RefreshView As Boolean = True, _
                             Optional ByVal AddSelectActionToHistory As Boolean = True, _
                             Optional ByVal ShowAlerts As Boolean = True)

        If Me.SelectedArea = False Then
            Exit Function
        End If

        ' With ShowAlerts False this check is skipped entirely and the crop goes ahead even on an
        ' empty area.
        If Me.IsAreaContainsVisibleData = False And ShowAlerts Then
            MsgBox("No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area")
            Exit Function
        End If


        ' The vector warning is only shown when alerts are on. Answering No exits before any
        ' history step or handler change.
        If ActiveFrameContainsVectorialObjects And ShowAlerts Then

            If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Me.RefresfALLViewRect(False, True, False)
                Exit Function
            End If

        End If

        Dim l_HourGlass As New ClsHourGlass

        ' A full-data step is taken before any change. The clear below records no history step of
        ' its own.
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B, "Crop Selection", Nothing, False)
        End If

        'We Remove any event handler temporarely
        RemoveEventHandlerToAllObjects()

        'We will invert the selection area followed by deletion of its content ...
        Me.SelectionInvert(False, False)

        'We will refresh the mask (prerender) 
        Me.RefreshSelectedAreaRealMask()

        'We must copy the current active obj state so we can restore it later on
        Dim l_CurrentActiveVobjIdx As Integer
        Dim i As Long
        Dim j As Integer
        Dim l_WasSelected() As Boolean

        ' Indexed from 1 to the object count. Index 0 is unused.
        ReDim l_WasSelected(Me.ImageObjectsCount)

        l_CurrentActiveVobjIdx = Me.GetActiveObjectIndex

        ' With more than one object, all of them are selected so the clear reaches every layer,
        ' and each one's prior selected state is kept to restore it afterwards.
        If Me.ImageObjectsCount > 1 Then
            'We will select ALL none selectec Objects
            'We will create a temp arr. to keep the Selected state for each object
            For j = 1 To Me.ImageObjectsCount
                l_WasSelected(j) = Me.GetLayerVObjRef(j).Selected
            Next

            Me.DeselectAllObjectsAndGroups(False, False, False)
            For j = 1 To Me.ImageObjectsCount
                Me.SelectObjectsByIndex(j, True, False, False, False, False)
            Next
        End If
        'We will remove ALL visible layer data ...
        Me.DeleteOrClearSelectedArea(RasterActionMode.RunActionOnObjectBitmapANDMask, , False, False, False, False)


        'We Invert the selection area , so area that will be cropped is active.After the Invert we do have the left+top+bottom+right parts
        'of the original image
        Me.SelectionInvert(False, False)

        'We will reRefresh the mask (prerender) ( - this time we do have the invertec area)
        Me.RefreshSelectedAreaRealMask()


        'We must adjust the image board size ( according to rigiop the image region)
        ' The invert left one area, the box of the selected pixels; the mask box is padded around it.
        Dim l_CropRect As Rectangle = DirectCast(Me.PPPSelectedAreasClc.Item(1), Cls2010VectorialObject).Get_bmScreenRect
        Me.PPPImgActiveFrame.AdjustBoardSize(l_CropRect.Width, l_CropRect.Height, -l_CropRect.X, -l_CropRect.Y)

        'And the move the area to the topo-left of the image phiscaly
        Me.MoveSelectedAreaGroupCenterByXY(-l_CropRect.X, -l_CropRect.Y, False)

        'We will select the original Active vobjformat ... so the new conversion is the URRENT active object
        If Me.ImageObjectsCount > 1 Then

            ' Restores the selection states saved before the clear and makes the originally active
            ' object active again.
            Me.DeselectAllObjectsAndGroups(False, False, False)
            For i = 1 To Me.ImageObjectsCount
                If l_WasSelected(i) Then
                    Me.SelectObjectsByIndex(i, True, False, False, False, False)
                End If
            Next
            Me.SetActiveObjectByIndex(l_CurrentActiveVobjIdx, False, False)
        End If

        If RefreshView Then
            Me.FitAndRefreshCtl(-1, -1, True)
            Me.RefreshAllTexts()
            Me.AutoFit(True)
        End If

        'We will add again the event handlers
        AddEventHandlerToAllObjects()

        ' The event handlers are added back before this step, matching their removal near the
        ' start.
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Crop Selection", l_ActionCommand, False)
        End If

        CropSelectedArea_ViaAction = True

    End Function


    Public Function GetImageColorsCount() As Integer
        ' Counts colours over the flattened view of the whole image, not just the active layer.
        GetImageColorsCount = IEvGetImageColorCunt(Me.GetEntireImageFlatView)
    End Function

#End Region

   
   
   

    ''' <summary>
    ''' True when the selected area, or the whole object when there is no area, covers at least one
    ''' active mask pixel of a visible selected object. When no objects are selected, the active
    ''' object is checked instead.
    ''' </summary>
    Private Function IsAreaContainsVisibleData() As Boolean
        Dim i As Integer
        Dim l_VobjRef As Cls2010VectorialObject

        Dim l_BMPClass As New BelviVex.ClassBitmapFunctions1

        Dim l_VobjectScreenInterSectRect As Rectangle

        IsAreaContainsVisibleData = False

        If Me.SelectedArea Then

            Me.RefreshSelectedAreaRealMask()
            'We have to chckif the area contains any visible data

            'We have to run the check for each Potentially image vobject ..


            Dim l_x_offset_vobj As Integer
            Dim l_y_offset_vobj As Integer

            Dim l_x_offset_area As Integer
            Dim l_y_offset_area As Integer

            Dim l_AreaWithHiegth As Integer
            Dim l_AreaWithHe As Integer

            ' Collection indices start at 1.
            If Me.PPPSelectedObjectsClc.Count > 0 Then
                'We MUST CHECK IF THE AREA CONTAINS VISIBLE DATA OF EACH Selected VOBJ
                For i = 1 To Me.PPPSelectedObjectsClc.Count
                    l_VobjRef = Me.PPPSelectedObjectsClc(i)
                    ' Skips objects whose bounds do not overlap the mask rectangle.
                    If l_VobjRef.Visible And l_VobjRef.bmScreenLeft <= Me.SelAreaMsk_RealMaskSizeLocation.Right And l_VobjRef.bmScreenRight >= Me.SelAreaMsk_RealMaskSizeLocation.Left And l_VobjRef.bmScreenTop <= Me.SelAreaMsk_RealMaskSizeLocation.Bottom And l_VobjRef.bmScreenBottom >= Me.SelAreaMsk_RealMaskSizeLocation.Top Then

                        ' The offset is where the area starts inside the object mask. Example:
                        ' area left 50 and object left 30 give offset 20, and an area starting
                        ' left of the object gives 0.
                        l_x_offset_vobj = IIf(Me.SelAreaMsk_RealMaskSizeLocation.Left > l_VobjRef.bmScreenLeft, Me.SelAreaMsk_RealMaskSizeLocation.Left - l_VobjRef.bmScreenLeft, 0)
                        l_y_offset_vobj = IIf(Me.SelAreaMsk_RealMaskSizeLocation.Top > l_VobjRef.bmScreenTop, Me.SelAreaMsk_RealMaskSizeLocation.Top - l_VobjRef.bmScreenTop, 0)

                        ' When the area extends past the object's right edge, the object's full
                        ' width is used. Otherwise the width runs from the object's left edge to
                        ' the area's right edge. Heights follow the same rule.
                        l_AreaWithHiegth = IIf(Me.SelAreaMsk_RealMaskSizeLocation.Right > l_VobjRef.bmScreenRight, l_VobjRef.bmScreenWidth, Me.SelAreaMsk_RealMaskSizeLocation.Right - l_VobjRef.bmScreenLeft)
                        l_AreaWithHe = IIf(Me.SelAreaMsk_RealMaskSizeLocation.Bottom > l_VobjRef.bmScreenBottom, l_VobjRef.bmScreenHeight, Me.SelAreaMsk_RealMaskSizeLocation.Bottom - l_VobjRef.bmScreenTop)

                        If l_BMPClass.IsAreaActive(l_VobjRef.hDC_PicMsk, l_x_offset_vobj, l_y_offset_vobj, l_AreaWithHiegth, l_AreaWithHe) > 0 Then
                            IsAreaContainsVisibleData = True
                            Exit Function
                        End If

                    End If
                Next
            Else
                ' ActiveVObjRef must be set whenever no objects are selected, or the property
                ' reads below fail.
                l_VobjRef = Me.ActiveVObjRef


                l_x_offset_vobj = IIf(Me.SelAreaMsk_RealMaskSizeLocation.Left > l_VobjRef.bmScreenLeft, Me.SelAreaMsk_RealMaskSizeLocation.Left - l_VobjRef.bmScreenLeft, 0)
                l_y_offset_vobj = IIf(Me.SelAreaMsk_RealMaskSizeLocation.Top > l_VobjRef.bmScreenTop, Me.SelAreaMsk_RealMaskSizeLocation.Top - l_VobjRef.bmScreenTop, 0)

                l_AreaWithHiegth = IIf(Me.SelAreaMsk_RealMaskSizeLocation.Right > l_VobjRef.bmScreenRight, l_VobjRef.bmScreenWidth, Me.SelAreaMsk_RealMaskSizeLocation.Right - l_VobjRef.bmScreenLeft)
                l_AreaWithHe = IIf(Me.SelAreaMsk_RealMaskSizeLocation.Bottom > l_VobjRef.bmScreenBottom, l_VobjRef.bmScreenHeight, Me.SelAreaMsk_RealMaskSizeLocation.Bottom - l_VobjRef.bmScreenTop)

                If l_BMPClass.IsAreaActive(l_VobjRef.hDC_PicMsk, l_x_offset_vobj, l_y_offset_vobj, l_AreaWithHiegth, l_AreaWithHe) > 0 Then
                    'we check also the image FILE
                    If l_BMPClass.IsAreaActive(l_VobjRef.hDC_PicMsk, 0, 0, l_VobjRef.bmScreenWidth, l_VobjRef.bmScreenHeight) > 0 Then
                        IsAreaContainsVisibleData = True
                        Exit Function
                    End If
                End If
            End If
        Else
            'We have to se if the active object is ntoat least partially Visibloe
            'If counts so 
            If Me.PPPSelectedObjectsClc.Count > 0 Then
                'We MUT CHECK IF THERE AR VISIBLE PART FOR EACH SELECTED VOBJECT
                For i = 1 To Me.PPPSelectedObjectsClc.Count
                    l_VobjRef = Me.PPPSelectedObjectsClc(i)
                    If l_VobjRef.Visible Then
                        If l_BMPClass.IsAreaActive(l_VobjRef.hDC_PicMsk, 0, 0, l_VobjRef.bmScreenWidth, l_VobjRef.bmScreenHeight) > 0 Then
                            IsAreaContainsVisibleData = True
                            Exit Function
                        End If
                    End If
                Next
            Else

                l_VobjRef = Me.ActiveVObjRef
                If l_VobjRef.Visible Then
                    If l_BMPClass.IsAreaActive(l_VobjRef.hDC_PicMsk, 0, 0, l_VobjRef.bmScreenWidth, l_VobjRef.bmScreenHeight) > 0 Then
                        IsAreaContainsVisibleData = True
                        Exit Function
                    End If
                End If
            End If
        End If

        l_BMPClass = Nothing

    End Function


    Public Sub RasterizeObject(ByRef l_VObj As Cls2010VectorialObject, Optional RenderToInnerBuffersAfterRasterize As Boolean = True, Optional ForceRasterizeAnyway As Boolean = False)
        ' A Nothing object is ignored.
        If Not l_VObj Is Nothing Then
            l_VObj.RasterizeObject(RenderToInnerBuffersAfterRasterize, ForceRasterizeAnyway)
        End If
    End Sub

   
  
End Class
