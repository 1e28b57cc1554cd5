''' <summary>
''' A user control shows the paths of a chosen shape library as thumbnails and reports the user's
''' pick through events that carry the library, the path number and a small preview bitmap. One
''' InitControl overload must run first. Each overload detaches the handlers; a full initialisation
''' then goes through InitControlCommons, which fills the library combo, calls LoadPathLib to
''' rebuild the image list and list view, preselects an item and reattaches the handlers. The
''' private colour set decides the mode: Nothing gives plain shapes and the NewPathSelected events,
''' a gradient gives gradient thumbnails, the radial checkbox and the NewGradientPathSelected
''' events. Every selection ends in SelectNewPath.
''' </summary>
Public Class CtlPosVectorPathSelect


    '****************************************************************************
    'This User Control is designed to be used as a popup menu or as a standalone piece of GUI ...
    'When used as a "PopupUserMenu" only a couple of events are raised
    '- Sub RaiseEvent_RefreshBtnPrevImage() should be called by the wrapper
    '   to refresh the image on the drop-down button ...


    Public ShapeFillColor As System.Drawing.Color = System.Drawing.SystemColors.WindowText

    ''' <summary>
    ''' LoadPathLib reads this on each rebuild. When it is False, items get a single space as text,
    ''' so only the thumbnail shows, and a change takes effect at the next library load.
    ''' </summary>
    Public ShowPathNumber As Boolean = True

    ''' <summary>
    ''' Used only for the list thumbnails. The returned preview uses RetPrevImageDrawStyle instead,
    ''' or Filled in gradient mode.
    ''' </summary>
    Public DrawStyle As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
    ''' <summary>
    ''' The dash style and the width on the next line are shared by the thumbnails and the returned
    ''' preview.
    ''' </summary>
    Public OutlineDrawDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Public OutlineDrawWidth As Integer = 1

    ' ****************************************************************************
    ' ****************************************************************************

    ' ****************************************************************************
    ' ****************************************************************************

    Public Sub InitControl(Optional ByVal SelectedPathLibrary As pathType = pathType.Geometric, _
                            Optional ByVal SelectedPathID As Integer = 0)
        'This is the initialization point !
        'This sub should be called once and ONLY once with these exact two parameters
        'but can be repeated as many times as needed with other parameters

        RemoveHandler CmbPathLib.SelectedIndexChanged, AddressOf CmbPathLib_SelectedIndexChanged
        ' The handlers are detached first so that setting the checkbox, the combo and the list
        ' during setup starts no reload and raises no selection event. InitControlCommons
        ' reattaches them at its end.
        RemoveHandler ChkRadialGradient.CheckedChanged, AddressOf ChkRadialGradient_CheckedChanged
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged

        ' In plain-shape mode the radial toggle has no meaning, so it is hidden and the combo is
        ' widened to the list view's width.
        ChkRadialGradient.Visible = False
        CmbPathLib.Width = LVPathID.Width

        l_GradShapePathPicker_ColorSet = Nothing 'No gradient colorset to paint the native shapes with

        InitControlCommons(SelectedPathLibrary, SelectedPathID)

    End Sub

    ''' <summary>
    ''' This overload sets up gradient mode. The style's gradient is copied into the control's
    ''' colour set, or an empty gradient is used when the style has none. A non-Nothing colour set
    ''' is what switches LoadPathLib and SelectNewPath to gradient rendering.
    ''' </summary>
    Public Sub InitControl(ByRef l_RelatedGradientStyle As Cls2010Styles, Optional ByVal InitColorSetONLY As Boolean = False)
        RemoveHandler CmbPathLib.SelectedIndexChanged, AddressOf CmbPathLib_SelectedIndexChanged
        RemoveHandler ChkRadialGradient.CheckedChanged, AddressOf ChkRadialGradient_CheckedChanged
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged

        ChkRadialGradient.Visible = True

        If l_RelatedGradientStyle.PosStyle_Gradient IsNot Nothing Then
            l_RelatedGradientStyle.PosStyle_Gradient.CloneGradTo(l_GradShapePathPicker_ColorSet)
        Else
            l_GradShapePathPicker_ColorSet = New Cls2010Gradient
        End If

        Dim l_SelPathID As Integer
        Dim l_SelPathLib As pathType = pathType.Geometric
        l_SelPathID = 0

        ' The item to preselect follows the style's gradient shape mode. For example, radial mode
        ' with radial path type 5 checks the box and preselects path 5 of the radial library. Any
        ' other mode falls back to Geometric path 0. The checkbox change fires nothing because its
        ' handler was removed above.
        Select Case l_RelatedGradientStyle.PosStyleType_m_GradShape
            Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                ChkRadialGradient.Checked = False
                l_SelPathLib = l_RelatedGradientStyle.PosStyleType_GradShapePath_Lib
                l_SelPathID = CInt(l_RelatedGradientStyle.PosStyleType_GradShapePath_Type)
            Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                ChkRadialGradient.Checked = True
                l_SelPathLib = l_RelatedGradientStyle.PosStyleType_GradRadialPath_Lib
                l_SelPathID = CInt(l_RelatedGradientStyle.PosStyleType_GradRadialPath_Type)
            Case Else
                ChkRadialGradient.Checked = False
                l_SelPathLib = pathType.Geometric
                l_SelPathID = 0
        End Select

        ' With InitColorSetONLY only the colour set and the current library and ID change. The
        ' list is not rebuilt, no event is raised, and the three handlers removed above stay
        ' detached until a full initialisation runs.
        If InitColorSetONLY = True Then
            l_CurPathLibrary = l_SelPathLib
            l_CurPathID = l_SelPathID
            Exit Sub
        End If

        InitControlCommons(l_SelPathLib, l_SelPathID)
    End Sub

    ''' <summary>
    ''' These events are raised only while no colour set exists. The bitmap is disposed by
    ''' SelectNewPath as soon as RaiseEvent returns, so a handler must copy it rather than keep the
    ''' reference.
    ''' </summary>
    Public Event NewPathSelected(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As System.Drawing.Bitmap)
    Public Event NewPathSelected_DoubleClick(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As System.Drawing.Bitmap)

    ''' <summary>
    ''' These events are raised instead of the plain ones whenever a colour set exists. They add the
    ''' radial checkbox state at the time of the selection.
    ''' </summary>
    Public Event NewGradientPathSelected(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As System.Drawing.Bitmap, ByVal RadialGradientSelected As Boolean)
    Public Event NewGradientPathSelected_DoubleClick(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As System.Drawing.Bitmap, ByVal RadialGradientSelected As Boolean)

    ' ****************************************************************************
    ' ****************************************************************************
    Public RetPrevImageWiHe As Integer = 16

    ''' <summary>
    ''' These are the fill and outline colours of the returned preview in plain mode. In gradient
    ''' mode the fill is replaced by the colour set.
    ''' </summary>
    Public RetPrevImageFillColor As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 128, 128, 128)
    Public RetPrevImageOutLineColor As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 128, 0, 0)
    Public RetPrevImageDrawStyle As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
    '-----------------------------------------------------------------------------------------------------------
    Private l_CurPathLibrary As pathType = pathType.Geometric
    ''' <summary>
    ''' These fields hold what SelectNewPath renders and reports. InitControlCommons and LoadPathLib
    ''' set the library, and the list handler sets the ID from the selected item's Tag. The public
    ''' CurSelectedPath properties read the controls instead.
    ''' </summary>
    Private l_CurPathID As Integer = 0
    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    Public Event RefreshPopupButtonImage(ByRef SelectedPathPrevImage As System.Drawing.Bitmap)
    ' ****************************************************************************
    ' ****************************************************************************
    Private l_GradShapePathPicker_ColorSet As Cls2010Gradient


    ''' <summary>
    ''' Rebuilds the image list and the list view for one library, covering path indexes 0 through
    ''' ShapeLib_ItemsCount inclusive (a count of 10 gives 11 paths). A Nothing library leaves both
    ''' untouched. The list handler is detached during the rebuild and reattached at the end.
    ''' </summary>
    Private Sub LoadPathLib(ByRef LibInfo As ShapeLibFiled)
        If LibInfo Is Nothing Then Exit Sub

        Dim l_Cnt As Integer
        Dim l_ShapeForm As Cls2010ShapeVectorialObj
        Dim l_Item As System.Windows.Forms.ListViewItem
        Dim l_New_PrevBitmap As Bitmap
        Dim l_New_Bitmap As Bitmap
        Dim GoodPath As Boolean
        Dim l_Path_GC_A() As POINTAPI
        Dim l_Path_GC_AN() As POINTAPI

        Dim l_ARBITRARY_Essay_Success As Boolean

        Dim HourGlassCtl As New ClsHourGlass

        ' The current library is switched here, before any item is selected, so a later
        ' SelectNewPath pairs the new library with whatever l_CurPathID holds.
        l_CurPathLibrary = LibInfo.ShapeLib_Id
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged

        PathsImageList.Images.Clear()
        LVPathID.Items.Clear()
        LVPathID.Refresh()

        l_ShapeForm = New Cls2010ShapeVectorialObj
        ' For an image size of 32, gradient mode renders the shape at 64x64 and plain mode at
        ' 28x28, which leaves a 4-pixel margin in the thumbnail.
        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            l_ShapeForm.Width = Me.PathsImageList.ImageSize.Width * 2
            l_ShapeForm.Height = Me.PathsImageList.ImageSize.Height * 2
        Else
            l_ShapeForm.Width = Me.PathsImageList.ImageSize.Width - 4
            l_ShapeForm.Height = Me.PathsImageList.ImageSize.Height - 4
        End If

        ' Fill and outline are both ShapeFillColor, so plain thumbnails are drawn in one colour.
        l_ShapeForm.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_ShapeForm.ShapeFillStyle.PosStyleType_m_SolidColor = ShapeFillColor
        l_ShapeForm.ShapeOutlineStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_ShapeForm.ShapeOutlineStyle.PosStyleType_m_SolidColor = ShapeFillColor

        l_ShapeForm.ShapeLibrary = LibInfo.ShapeLib_Id
        l_ShapeForm.DrawStyle = DrawStyle
        l_ShapeForm.OutlineDashStyle = OutlineDrawDashStyle
        l_ShapeForm.OutlineW = OutlineDrawWidth

        ' In gradient mode the fill becomes a copy of the colour set. The shape and radial path
        ' libraries both point at the library being listed, so each thumbnail's gradient follows
        ' its own path.
        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            l_ShapeForm.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
            l_GradShapePathPicker_ColorSet.CloneGradTo(l_ShapeForm.ShapeFillStyle.PosStyle_Gradient)
            l_ShapeForm.ShapeFillStyle.PosStyleType_GradShapePath_Lib = LibInfo.ShapeLib_Id
            l_ShapeForm.ShapeFillStyle.PosStyleType_GradRadialPath_Lib = LibInfo.ShapeLib_Id
            l_ShapeForm.ShapeFillStyle.AutoContentScale = 100
            l_ShapeForm.ShapeFillStyle.AutoContentScaleX = 100
            l_ShapeForm.ShapeFillStyle.AutoContentScaleY = 100
        End If

        ' In gradient mode CreatePath runs as a trial: a path it cannot build gets no thumbnail.
        ' Plain mode assumes every index renders.
        For l_Cnt = 0 To LibInfo.ShapeLib_ItemsCount
            If l_GradShapePathPicker_ColorSet IsNot Nothing Then
                CreatePath(l_Path_GC_A, LibInfo.ShapeLib_Id, l_Cnt, "", True, 0.0, 0.0, GoodPath)
            Else
                GoodPath = True 'Most of the Geometric shapes must fit into the Bitmap
                'We don't DO NOT Control the VALIDITY of the PATH
                'this will crash if the passed path is not O.K. !!!!
            End If

            If GoodPath = True Then
                ' Geometric path 0 is the linear-gradient entry, and only its gradient mode is
                ' set. Every other index, including index 0 of other libraries, takes radial or
                ' shape mode from the checkbox and gets its index as shape and gradient path type.
                If LibInfo.ShapeLib_Id = pathType.Geometric And l_Cnt = 0 Then
                    '[Linear Gradient]
                    l_ShapeForm.ShapeFillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
                Else
                    If ChkRadialGradient.Checked Then
                        '[Radial Gradient]
                        l_ShapeForm.ShapeFillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                    Else
                        '[Shape Gradient]
                        l_ShapeForm.ShapeFillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                    End If

                    l_ShapeForm.ShapeID = l_Cnt
                    l_ShapeForm.ShapeFillStyle.PosStyleType_GradShapePath_Type = l_Cnt
                    l_ShapeForm.ShapeFillStyle.PosStyleType_GradRadialPath_Type = l_Cnt
                End If


                ' The last argument is True only in gradient mode with the radial box unchecked.
                ' There, (ChkRadialGradient.Checked = False) is True, or -1, and 1 And -1 = 1,
                ' which is non-zero. A checked box gives 1 And 0 = 0.
                l_ShapeForm.RenderShape_To_Bitmap(l_New_PrevBitmap, l_New_Bitmap, _
                               CBool(IIf(l_GradShapePathPicker_ColorSet Is Nothing, False, ((1 And 1) And (ChkRadialGradient.Checked = False)) <> 0)) _
                                      )

                ' The integer key becomes a string such as "7", which matches the ImageKey set on
                ' the list item below.
                PathsImageList.Images.Add(l_Cnt, l_New_PrevBitmap)
            End If
        Next l_Cnt

        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            ' The list view stays hidden while gradient items are added and is shown again after
            ' the loop.
            LVPathID.Visible = False 'Hide ListView until updating has completed ...
        End If

        ' Plain mode lists every index. Gradient mode repeats the CreatePath trial and lists only
        ' indexes that succeed, matching the thumbnails added above. If path 4 fails, the list
        ' runs 3, 5, so list position and path number differ and the code reads Tag instead.
        If l_GradShapePathPicker_ColorSet Is Nothing Then
            'DO NOT use Persistent colors to render Gradient SHAPES ... 
            For l_Cnt = 0 To LibInfo.ShapeLib_ItemsCount
                l_Item = New ListViewItem
                l_Item.ImageKey = l_Cnt
                If ShowPathNumber = True Then
                    ' The index becomes the item text. Tag holds the same number, and handlers and
                    ' properties read the path from Tag.
                    l_Item.Text = l_Cnt
                Else
                    l_Item.Text = " "
                End If
                l_Item.Tag = l_Cnt
                LVPathID.Items.Add(l_Item)
                l_Item = Nothing
            Next
        Else
            'DO REMOVE NON-PROCESSABLE (Too eazy exclude from ...)

            For l_Cnt = 0 To LibInfo.ShapeLib_ItemsCount
                CreatePath(l_Path_GC_AN, LibInfo.ShapeLib_Id, l_Cnt, "", True, 0.0, 0.0, l_ARBITRARY_Essay_Success)
                If l_ARBITRARY_Essay_Success = True Then

                    l_Item = New ListViewItem
                    l_Item.ImageKey = l_Cnt
                    If ShowPathNumber = True Then
                        l_Item.Text = l_Cnt
                    Else
                        l_Item.Text = " "
                    End If
                    l_Item.Tag = l_Cnt
                    LVPathID.Items.Add(l_Item)
                    l_Item = Nothing

                End If
            Next
        End If

        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            LVPathID.Visible = True
        End If

        'Dispose Objects ... not needed anymore
        l_ShapeForm.Dispose()
        l_ShapeForm = Nothing

        ' Only the bitmaps from the last rendered path are still referenced here, and they are
        ' disposed here.
        If l_New_PrevBitmap IsNot Nothing Then l_New_PrevBitmap.Dispose()
        l_New_PrevBitmap = Nothing

        If l_New_Bitmap IsNot Nothing Then l_New_Bitmap.Dispose()
        l_New_Bitmap = Nothing

        ' Reattaching the handler here means selections made by callers after LoadPathLib returns
        ' do raise events.
        AddHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Fills the combo, loads the library whose id matches the request, and selects the item whose
    ''' Tag matches the requested ID.
    ''' </summary>
    Private Sub InitControlCommons(Optional ByVal SelectedPathLibrary As pathType = pathType.Geometric, _
                                Optional ByVal SelectedPathID As Integer = 0)
        RemoveHandler CmbPathLib.SelectedIndexChanged, AddressOf CmbPathLib_SelectedIndexChanged
        RemoveHandler ChkRadialGradient.CheckedChanged, AddressOf ChkRadialGradient_CheckedChanged
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged

        'This should be called once and ONLY once
        CmbPathLib.Items.Clear()
        ' The combo is rebuilt from ShapesLibList after Load_ShapesLibList runs.
        Call Load_ShapesLibList()

        l_CurPathLibrary = SelectedPathLibrary
        l_CurPathID = SelectedPathID

        Dim l_Cnt As Long

        ' With no library list the combo stays empty, and LoadPathLib returns at once because
        ' SelectedItem is Nothing.
        If ShapesLibList Is Nothing = False Then
            For l_Cnt = 0 To UBound(ShapesLibList)
                CmbPathLib.Items.Add(ShapesLibList(l_Cnt))
            Next l_Cnt

            ' Index 0 is the fallback when no entry's ShapeLib_Id equals the requested library.
            ' Otherwise the first match wins.
            CmbPathLib.SelectedIndex = 0

            For l_Cnt = 0 To UBound(ShapesLibList)
                If ShapesLibList(l_Cnt).ShapeLib_Id = SelectedPathLibrary Then
                    CmbPathLib.SelectedIndex = l_Cnt
                    Exit For
                End If
            Next l_Cnt

        End If

        ' Handlers are detached, so setting SelectedIndex above started no reload, and this is the
        ' only load.
        LoadPathLib(CmbPathLib.SelectedItem)

        ' LoadPathLib reattached the list handler at its end, so it is removed again to keep the
        ' selection below silent.
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
        ' Item 0 is selected first as a fallback. The loop then matches on Tag text, not on
        ' position, because gradient mode may skip paths. With no match, l_CurPathID still holds
        ' the requested ID.
        LVPathID.Items(0).Selected = True
        For Each p As System.Windows.Forms.ListViewItem In LVPathID.Items
            If p.Tag.ToString = SelectedPathID.ToString Then
                p.Selected = True
                p.EnsureVisible()
                Exit For
            End If
        Next


        AddHandler CmbPathLib.SelectedIndexChanged, AddressOf CmbPathLib_SelectedIndexChanged
        AddHandler ChkRadialGradient.CheckedChanged, AddressOf ChkRadialGradient_CheckedChanged
        AddHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' When the library changes, the list is reloaded and the first item selected. The list
    ''' handler, reattached by LoadPathLib, takes l_CurPathID from that item's Tag.
    ''' </summary>
    Private Sub CmbPathLib_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadPathLib(CmbPathLib.SelectedItem)

        If LVPathID.Items.Count > 0 Then
            LVPathID.Items(0).Selected = True
            SelectNewPath()
        End If
    End Sub


    ''' <summary>
    ''' The radial toggle changes the gradient mode of every thumbnail, so the whole library is
    ''' re-rendered and the first item reselected.
    ''' </summary>
    Private Sub ChkRadialGradient_CheckedChanged(sender As Object, e As System.EventArgs)
        LoadPathLib(CmbPathLib.SelectedItem)

        If LVPathID.Items.Count > 0 Then
            LVPathID.Items(0).Selected = True
            SelectNewPath()
        End If
    End Sub


    Private Sub LVPathID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The event also fires when the selection is cleared, and that case is ignored. The path
        ' number comes from Tag, not from the item index.
        If LVPathID.SelectedItems.Count > 0 Then
            l_CurPathID = CInt(LVPathID.SelectedItems(0).Tag)
            SelectNewPath()
        End If
    End Sub

    ' ****************************************************************************
    ' ****************************************************************************

    Private Sub LVPathID_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPathID.DoubleClick
        ' Raises the double-click variant for l_CurPathID, which the selection change before the
        ' double-click has already set.
        SelectNewPath(True)
    End Sub
    ' ****************************************************************************
    ' ****************************************************************************

    Public Sub RaiseEvent_NewPathSelected()
        ' Lets a host re-raise the current selection's events without any user action.
        SelectNewPath()
    End Sub

    Public Sub RaiseEvent_RefreshBtnPrevImage()
        ' Renders the preview and raises only RefreshPopupButtonImage, with no selection event.
        SelectNewPath(, False, True)
    End Sub

    ''' <summary>
    ''' Renders a RetPrevImageWiHe square preview of the current selection into a throwaway shape,
    ''' then raises the events the flags ask for, then disposes everything. Both flags may be True,
    ''' which raises a selection event and the refresh event.
    ''' </summary>
    Private Sub SelectNewPath(Optional ByVal UserDoubleClicked As Boolean = False, Optional ByVal RaiseSelectNewPathEvents As Boolean = True, Optional ByVal RaiseRefreshBtnPrevImageEvent As Boolean = False)
        Dim l_ShapeForm As New Cls2010ShapeVectorialObj
        Dim New_bmp As Bitmap
        Dim New_buf As Bitmap

        l_ShapeForm.Width = RetPrevImageWiHe
        l_ShapeForm.Height = RetPrevImageWiHe

        l_ShapeForm.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_ShapeForm.ShapeFillStyle.PosStyleType_m_SolidColor = RetPrevImageFillColor
        l_ShapeForm.ShapeOutlineStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_ShapeForm.ShapeOutlineStyle.PosStyleType_m_SolidColor = RetPrevImageOutLineColor
        l_ShapeForm.ShapeLibrary = l_CurPathLibrary
        l_ShapeForm.ShapeID = l_CurPathID

        l_ShapeForm.DrawStyle = RetPrevImageDrawStyle
        l_ShapeForm.OutlineDashStyle = OutlineDrawDashStyle
        l_ShapeForm.OutlineW = OutlineDrawWidth

        ' In gradient mode the drawn shape is always Geometric 0, filled. The selected path goes
        ' into the gradient's shape and radial path type, so the preview shows the gradient rather
        ' than the path's outline.
        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            l_ShapeForm.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
            l_ShapeForm.ShapeLibrary = pathType.Geometric
            l_ShapeForm.ShapeID = 0

            'Also, we enforce BACKCOMPATIBILITY for "NATIVE 0.5 APPEARENCE" 
            If l_CurPathLibrary = pathType.Geometric And l_CurPathID = 0 Then
                l_ShapeForm.ShapeFillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
            Else
                If ChkRadialGradient.Checked Then
                    l_ShapeForm.ShapeFillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                Else
                    l_ShapeForm.ShapeFillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                End If
            End If

            l_ShapeForm.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
            l_GradShapePathPicker_ColorSet.CloneGradTo(l_ShapeForm.ShapeFillStyle.PosStyle_Gradient)
            l_ShapeForm.ShapeFillStyle.PosStyleType_GradShapePath_Lib = l_CurPathLibrary
            l_ShapeForm.ShapeFillStyle.PosStyleType_GradRadialPath_Lib = l_ShapeForm.ShapeFillStyle.PosStyleType_GradShapePath_Lib

            l_ShapeForm.ShapeFillStyle.PosStyleType_GradShapePath_Type = l_CurPathID
            l_ShapeForm.ShapeFillStyle.PosStyleType_GradRadialPath_Type = l_CurPathID

            ' The content scale is 100 for the linear entry and 30 for the shape and radial modes.
            ' Both axis scales stay at 100.
            If l_ShapeForm.ShapeFillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                l_ShapeForm.ShapeFillStyle.AutoContentScale = 100
            Else
                l_ShapeForm.ShapeFillStyle.AutoContentScale = 30
            End If
            l_ShapeForm.ShapeFillStyle.AutoContentScaleX = 100
            l_ShapeForm.ShapeFillStyle.AutoContentScaleY = 100
        End If

        ' This uses the same flag rule as the thumbnails in LoadPathLib.
        l_ShapeForm.RenderShape_To_Bitmap(New_bmp, New_buf, CBool(IIf(l_GradShapePathPicker_ColorSet Is Nothing, False, ((1 And 1) And (ChkRadialGradient.Checked = False)) <> 0)))


        ' Two settings pick one of four events. For example, a double-click in gradient mode
        ' raises NewGradientPathSelected_DoubleClick with the checkbox state.
        If RaiseSelectNewPathEvents = True Then
            If UserDoubleClicked = True Then
                If l_GradShapePathPicker_ColorSet Is Nothing Then
                    RaiseEvent NewPathSelected_DoubleClick(l_CurPathLibrary, l_CurPathID, New_bmp)
                Else
                    RaiseEvent NewGradientPathSelected_DoubleClick(l_CurPathLibrary, l_CurPathID, New_bmp, ChkRadialGradient.Checked)
                End If
            Else
                If l_GradShapePathPicker_ColorSet Is Nothing Then
                    RaiseEvent NewPathSelected(l_CurPathLibrary, l_CurPathID, New_bmp)
                Else
                    RaiseEvent NewGradientPathSelected(l_CurPathLibrary, l_CurPathID, New_bmp, ChkRadialGradient.Checked)
                End If

            End If
        End If

        If RaiseRefreshBtnPrevImageEvent = True Then
            RaiseEvent RefreshPopupButtonImage(New_bmp)
        End If

        ' The preview is disposed right after the events return, so no handler can keep using the
        ' bitmap it received.
        If New_bmp IsNot Nothing Then New_bmp.Dispose()
        New_bmp = Nothing
        If New_buf IsNot Nothing Then New_buf.Dispose()
        New_buf = Nothing

        l_ShapeForm.Dispose()
        l_ShapeForm = Nothing
    End Sub

    ' ****************************************************************************
    ' ****************************************************************************
  
    Public ReadOnly Property CurSelectedPath_Library() As pathType
        Get
            Try
                ' Reads the combo, not l_CurPathLibrary. An empty combo makes the cast yield
                ' Nothing, accessing ShapeLib_Id throws, and the catch returns Geometric.
                CurSelectedPath_Library = CType(CmbPathLib.SelectedItem, ShapeLibFiled).ShapeLib_Id
            Catch ex As Exception
                CurSelectedPath_Library = pathType.Geometric
            End Try

        End Get
    End Property

    Public ReadOnly Property CurSelectedPath_ID() As Integer
        Get
            Try
                ' Reads the first selected item's Tag. With nothing selected the indexer throws
                ' and 0 is returned, which cannot be told apart from a real selection of path 0.
                CurSelectedPath_ID = CInt(LVPathID.SelectedItems(0).Tag.ToString)
            Catch ex As Exception
                CurSelectedPath_ID = 0
            End Try
        End Get
    End Property

End Class
