' Connects an embedded rich-text editor (l_CtlRtfEditor) and text-over-path objects to the
' control's vectorial objects. The RTFSet/RTFGet functions change or read font style, name, size,
' charset and alignment of the editor's current selection. Each editor change stops the timers,
' redraws a preview and restarts TimerRtfTextUpdate. When that timer fires after typing pauses, it
' stores the RTF in the active object through SetRTFtext and starts TimerRtfTextPreview, which
' blinks a caret until AllowTextEdit turns false. Text-over-path objects follow a similar
' preview-then-commit path: the commit goes through the SetObjectTextOverPathProperties overloads,
' which wrap the change in an action command, add history entries, apply it to every selected
' object or to the active one, and repaint the affected area.
Imports KPD_Team.GongShell.ComponentModel
Imports KPD_Team.GongShell.Interop
Imports KPD_Team.GongShell.Reflection
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.[Imaging]
Imports System.Runtime.InteropServices
Imports System.Math
Imports PosCropIMGLib2010.ClsRTFtoDRAW
Imports System.Runtime.CompilerServices

Partial Public Class CtlPPPImager
    Inherits UserControl

    ' =============================================================================
    '   BLOCK FOR LOCAL OBJECTS DECLARATION:


    '   End Block, OK.
    ' =============================================================================
    '   BLOCK FOR LOCAL FORM VARIABELES DECLARATION:


    '   End Block, OK.
    ' =============================================================================
    '   BLOCK FOR OBJECTS SET/GET

    Public Function RTFSetSelectedTextStyle(l_SetChange As RTFObjectPropertyName, Optional EnableStyle As Boolean = True)

        ' With On Error Resume Next, a failing statement is skipped and the selection stays as it
        ' was. For example, SelectionFont is Nothing when the selection mixes fonts, so building
        ' the new Font throws and nothing changes.
        On Error Resume Next

        ' Each style case builds a new Font from the current selection font. Enabling ORs the flag
        ' in, and disabling ANDs with its complement, so the other flags stay set: Bold|Italic
        ' with Italic disabled becomes Bold. The alignment cases ignore EnableStyle.
        Select Case l_SetChange

            ' SelectionAlignment applies to whole paragraphs touched by the selection, not to
            ' individual characters.
            Case RTFObjectPropertyName.RTFTextAlignLeft
                l_CtlRtfEditor.SelectionAlignment = HorizontalAlignment.Left

            Case RTFObjectPropertyName.RTFTextAlignCenter
                l_CtlRtfEditor.SelectionAlignment = HorizontalAlignment.Center

            Case RTFObjectPropertyName.RTFTextAlignRight
                l_CtlRtfEditor.SelectionAlignment = HorizontalAlignment.Right

            Case RTFObjectPropertyName.RTFTextBold
                If EnableStyle Then
                    l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style Or FontStyle.Bold)
                Else
                    l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style And (Not FontStyle.Bold))
                End If

            Case RTFObjectPropertyName.RTFTextItalic
                If EnableStyle Then
                    l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style Or FontStyle.Italic)
                Else
                    l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style And (Not FontStyle.Italic))
                End If

            Case RTFObjectPropertyName.RTFTextUnderLine
                If EnableStyle Then
                    l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style Or FontStyle.Underline)
                Else
                    l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style And (Not FontStyle.Underline))
                End If

            Case RTFObjectPropertyName.RTFTextStrikeout
                If EnableStyle Then
                    l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style Or FontStyle.Strikeout)
                Else
                    l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style And (Not FontStyle.Strikeout))
                End If


        End Select

    End Function

    ''' <summary>
    ''' The family is replaced while the current size and style are kept. The Nothing guard skips
    ''' the change when the selection spans several fonts.
    ''' </summary>
    Public Function RTFSetSelectedFontName(ByVal FontFamilyName As String)


        If Not l_CtlRtfEditor.SelectionFont Is Nothing Then

            l_CtlRtfEditor.SelectionFont = New Drawing.Font(FontFamilyName, l_CtlRtfEditor.SelectionFont.Size, l_CtlRtfEditor.SelectionFont.Style)

        End If

    End Function

    ''' <summary>
    ''' The family name and style are kept and the size is replaced. The Font constructor used here
    ''' reads the size as points.
    ''' </summary>
    Public Function RTFSetSelectedFontSize(ByVal FontSize As Single)

        If Not l_CtlRtfEditor.SelectionFont Is Nothing Then

            l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont.Name, FontSize, l_CtlRtfEditor.SelectionFont.Style)

        End If

    End Function


    ''' <summary>
    ''' The font is rebuilt with an explicit point unit and the given GDI charset, reusing the
    ''' current name, size and style.
    ''' </summary>
    Public Function RTFSetSelectedFontCharset(ByVal FontCharset As Byte)

        If Not l_CtlRtfEditor.SelectionFont Is Nothing Then

            l_CtlRtfEditor.SelectionFont = New Drawing.Font(l_CtlRtfEditor.SelectionFont.Name, l_CtlRtfEditor.SelectionFont.Size, l_CtlRtfEditor.SelectionFont.Style, GraphicsUnit.Point, FontCharset)

        End If

    End Function

    ''' <summary>
    ''' Reports the paragraph alignment of the selection, so the value follows where the caret or
    ''' selection sits.
    ''' </summary>
    Public Function RTFGetSelectedTextAlignment() As HorizontalAlignment

        RTFGetSelectedTextAlignment = l_CtlRtfEditor.SelectionAlignment

    End Function

    ''' <summary>
    ''' When SelectionFont is Nothing, the return value is never assigned, so the function returns
    ''' the type default, FontStyle.Regular. The name, size and charset getters below likewise
    ''' return Nothing, 0 and 0 in that case.
    ''' </summary>
    Public Function RTFGetSelectedTextStyle() As FontStyle


        If Not l_CtlRtfEditor.SelectionFont Is Nothing Then
            RTFGetSelectedTextStyle = l_CtlRtfEditor.SelectionFont.Style
        End If

    End Function

    Public Function RTFGetSelectedFontName() As String

        If Not l_CtlRtfEditor.SelectionFont Is Nothing Then
            RTFGetSelectedFontName = l_CtlRtfEditor.SelectionFont.Name
        End If

    End Function

    Public Function RTFGetSelectedFontSize() As Single

        If Not l_CtlRtfEditor.SelectionFont Is Nothing Then

            RTFGetSelectedFontSize = l_CtlRtfEditor.SelectionFont.Size()

        End If

    End Function

    Public Function RTFGetSelectedFontCharSet() As Byte

        If Not l_CtlRtfEditor.SelectionFont Is Nothing Then

            RTFGetSelectedFontCharSet = l_CtlRtfEditor.SelectionFont.GdiCharSet()

        End If

    End Function


    '   End Block, OK.
    ' =============================================================================
    '   BLOCK FOR LOCAL OBJECTS AS EVENTS, classes and class definitions:

    Private Function AllowTextEdit() As Boolean

        ' Returns True only when vectorial objects are the active target, the tool is RegularText
        ' or TextOverPath, and the active object exists, is a regular-text object and is selected.
        ' Even with the TextOverPath tool, the object must be of the regular-text type.
        AllowTextEdit = False

        If ActiveIntractedObject = InteractObjectType.VectorialObjects Then

            If (ActiveEditingTool = EditingToolType.RegularText) Or (ActiveEditingTool = EditingToolType.TextOverPath) Then


                If Not ActiveVObjRef Is Nothing Then

                    If ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText And ActiveVObjRef.Selected Then

                        AllowTextEdit = True

                    End If

                End If

            End If

        End If


    End Function

    ''' <summary>
    ''' Both timers are stopped first, so a tick cannot commit or blink while the view is redrawn
    ''' with the caret-free preview below.
    ''' </summary>
    Private Sub l_CtlRtfEditor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '   First we will disable timers and disable the preview by recover our original
        '   object pic from buffer:

        TimerRtfTextPreview.Enabled = False
        ' Turning the update timer off here and back on below restarts its interval on every
        ' keystroke. The commit therefore runs only after typing pauses for one full interval.
        TimerRtfTextUpdate.Enabled = False

        ' Passing False hides the object while its area is refreshed, then renders the current RTF
        ' without the editor's selection or caret.
        PreviewRtfTextChange(False)
        Me.Refresh()

        '   enable the update time to reflect the changes, when the update 
        '   timer triggers this will replace the active text and render it
        '   to pic's image:

        TimerRtfTextUpdate.Enabled = True

        ' Raised after each change so listeners can re-read the selection state through the RTFGet
        ' functions.
        RaiseEvent RefeshParentToolbars()

    End Sub

    ''' <summary>
    ''' Redraws the preview with the editor passed in, so selection highlighting and the caret flag
    ''' are shown, and notifies listeners.
    ''' </summary>
    Private Sub l_CtlRtfEditor_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        PreviewRtfTextChange(True)

        RaiseEvent RefeshParentToolbars()

    End Sub


    ''' <summary>
    ''' Runs once per restart because it disables itself first. It commits the editor's RTF to the
    ''' active text object and then hands over to the caret-blinking preview timer. The preview
    ''' timer is started even when no text object is active; it stops itself on its next tick if
    ''' editing is not allowed.
    ''' </summary>
    Private Sub TimerRtfTextUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRtfTextUpdate.Tick

        TimerRtfTextUpdate.Enabled = False

        If Not ActiveVObjRef Is Nothing Then

            If ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText Then

                ' The editor is resized to the object's text draw rectangle, so the editor lays
                ' out text in the same area the object renders it in.
                If l_CtlRtfEditor.Width <> ActiveVObjRef.vRftText_DrawRectW Or l_CtlRtfEditor.Height <> ActiveVObjRef.vRftText_DrawRectH Then

                    l_CtlRtfEditor.Width = ActiveVObjRef.vRftText_DrawRectW
                    l_CtlRtfEditor.Height = ActiveVObjRef.vRftText_DrawRectH

                End If

                ' The caret is set visible before the commit so the first frame after it shows the
                ' caret; the preview timer then toggles it.
                ShowRftTextCaret = True

                ' SetRTFtext receives the full RTF markup, not the plain text, so formatting
                ' survives the commit.
                SetRTFtext(l_CtlRtfEditor.Rtf(), True, True)

            End If

        End If

        TimerRtfTextPreview.Enabled = True

    End Sub

    ''' <summary>
    ''' Each tick flips ShowRftTextCaret and redraws, which makes the caret blink. Once editing is
    ''' no longer allowed, the object's area is refreshed with True, which removes the preview, and
    ''' the timer stops itself.
    ''' </summary>
    Private Sub TimerRtfTextPreview_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRtfTextPreview.Tick

        If AllowTextEdit() Then

            ShowRftTextCaret = Not ShowRftTextCaret
            PreviewRtfTextChange(True)

        Else

            RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, True)
            TimerRtfTextPreview.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' With True, the object stays visible and is drawn with the editor and the caret flag, showing
    ''' the selection. With False, the object is hidden while its area is refreshed, then drawn
    ''' without editor or caret, and its visibility is restored.
    ''' </summary>
    Private Sub PreviewRtfTextChange(PreviewSelectedTextOnly As Boolean)


        If Not ActiveVObjRef Is Nothing Then

            If AllowTextEdit() Then

                If ActiveVObjRef.Selected Then

                    If l_CtlRtfEditor.Width <> ActiveVObjRef.vRftText_DrawRectW Or l_CtlRtfEditor.Height <> ActiveVObjRef.vRftText_DrawRectH Then

                        l_CtlRtfEditor.Width = ActiveVObjRef.vRftText_DrawRectW
                        l_CtlRtfEditor.Height = ActiveVObjRef.vRftText_DrawRectH

                    End If

                    ' The view adapter is cloned so that recentring it on the object does not move
                    ' the control's own ViewAdapter.
                    Dim l_ViewAdapter As New ClsViewAdapter()
                    ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)


                    With ActiveVObjRef

                        Dim lxWidth As Double
                        Dim LyHeight As Double
                        Dim lx1 As Double
                        Dim LY1 As Double
                        Dim lAngle As Double

                        ' Position, size and angle are saved here and written back after
                        ' rendering, so the preview leaves the object's geometry as it was before.
                        lxWidth = .Width
                        LyHeight = .Height
                        lx1 = .x1
                        LY1 = .y1
                        lAngle = .Angle

                        '   apply change to lviewAdapter:
                        l_ViewAdapter.RealX = .xCenter
                        l_ViewAdapter.RealY = .yCenter
                        l_ViewAdapter.RealWidth = .Width
                        l_ViewAdapter.RealHeight = .Height
                        ' The control's own view origin is subtracted from the clone's view
                        ' position after the Real values have been set.
                        l_ViewAdapter.ViewX = l_ViewAdapter.ViewX - Me.ViewAdapter.ViewX
                        l_ViewAdapter.ViewY = l_ViewAdapter.ViewY - Me.ViewAdapter.ViewY

                        ' PicImgV is hidden while its Image is redrawn and shown again after the
                        ' render.
                        PicImgV.Visible = False

                        If PreviewSelectedTextOnly Then

                            Me.RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, False)
                            ' RtfText is assigned after the area refresh, so the render uses the
                            ' editor's current content.
                            .RtfText = l_CtlRtfEditor.Rtf()
                            .RenderObjectPreivewSemiTransToHDC(PicImgV.Image, l_ViewAdapter.ViewX, l_ViewAdapter.ViewY, l_ViewAdapter.Zoom, 200, Nothing, l_CtlRtfEditor, ShowRftTextCaret)


                        Else

                            ' The object's Visible flag is buffered because it is cleared for the
                            ' refresh and must be restored afterwards.
                            Dim l_objectVisiblityBuffer As Boolean = .Visible
                            .Visible = False
                            Me.RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, False)
                            .RtfText = l_CtlRtfEditor.Rtf()

                            .RenderObjectPreivewSemiTransToHDC(PicImgV.Image, l_ViewAdapter.ViewX, l_ViewAdapter.ViewY, l_ViewAdapter.Zoom, 200, Nothing, Nothing, False)
                            .Visible = l_objectVisiblityBuffer

                        End If

                        PicImgV.Visible = True

                        .Width = lxWidth
                        .Height = LyHeight
                        .x1 = lx1
                        .y1 = LY1
                        .Angle = lAngle

                    End With

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs once on start-up. It selects all editor text and, when the editor is empty, sets Arial
    ''' at 32 as the font for text typed next.
    ''' </summary>
    Private Sub TimerRTFTextStartUp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRTFTextStartUp.Tick

        TimerRTFTextStartUp.Enabled = False

        l_CtlRtfEditor.SelectAll()

        If l_CtlRtfEditor.Text = "" Then

            l_CtlRtfEditor.SelectionFont = New System.Drawing.Font("Arial", 32)

        End If

    End Sub

    ''' <summary>
    ''' Normalises the drawn rectangle before creating the object. A width or height under 8 px in
    ''' magnitude, as from a click, is replaced by LimitValue of 80% of the frame size with bounds
    ''' 100 and 400, centred on the click. A negative extent is flipped: Wi = -50 at x1 = 300
    ''' becomes Wi = 50 at x1 = 250.
    ''' </summary>
    Public Sub DrawVectorialTextOverPath(ByRef TextOverPathProperties As Cls2010VectorialObject, _
                                         ByVal x1 As Integer, _
                                         ByVal y1 As Integer, _
                                         ByVal Wi As Integer, _
                                         ByVal He As Integer, _
                                         ByRef FillStyle As Cls2010Styles)

        Dim l_hourglass As New ClsHourGlass()

        Dim NewDrawnObj As New Cls2010VectorialObject

        If (Math.Abs(Wi) < 8) Then

            Wi = LimitValue((0.8 * Me.ActiveFrameWidthPx), 100, 400)
            x1 = x1 - (Wi / 2)

        ElseIf (Wi < 0) Then

            Wi = Math.Abs(Wi)
            x1 = x1 - Wi

        End If

        If (Math.Abs(He) < 8) Then

            He = LimitValue(0.8 * Me.ActiveFrameHeightPx, 100, 400)
            y1 = y1 - (He / 2)

        ElseIf (He < 0) Then

            He = Math.Abs(He)
            y1 = y1 - He

        End If

        '   BufferProperties:
        If x1 < 0 Then
            x1 = 0

        End If

        If y1 < 0 Then
            y1 = 0

        End If

        If x1 > ActiveFrameWidthPx Then
            x1 = ActiveFrameWidthPx

        End If

        If y1 > ActiveFrameHeightPx Then
            y1 = ActiveFrameHeightPx

        End If

        If (x1 + Wi) > ActiveFrameWidthPx Then
            Wi = ActiveFrameWidthPx - x1

        End If

        If (y1 + He) > ActiveFrameHeightPx Then

            He = ActiveFrameHeightPx - y1

        End If

        ' The minimum size of 16 is applied after clipping, so it can push the object past the
        ' frame edge. In the example above, 10 becomes 16 and the right edge reaches 806.
        If Wi < 16 Then
            Wi = 16
        End If

        If He < 16 Then
            He = 16
        End If

        ' The counter gives each object drawn here its own default name number.
        DrawenTextOverPathObjCounter = DrawenTextOverPathObjCounter + 1

        NewDrawnObj.ObjectName = "Misc Text " & CStr(DrawenTextOverPathObjCounter)


        '   Bind object Styles:
        TextOverPathProperties.CloneTo(NewDrawnObj, True, True, True, True)

        '   copy Styles to workspace 
        FillStyle.CloneStyleTo(TextOverPathProperties.FillStyle)

        '   copy styles to obj...
        DrawnObjPrev.CloneTo(NewDrawnObj, True, True, True, True)

        ' DrawnObjPrev is cloned into the new object last, so its data overrides the earlier clone
        ' for any fields both set. Coordinates, size, blend mode and feather are therefore set
        ' explicitly below.
        With NewDrawnObj

            '   after previous comand lines, contense in NewDrawnObj did change, at this point
            '   we need cool out object coord:

            If FillStyle.PosStyle_RelatedEffectsBuffer_Enabled Then
                ' Related effects are copied only when the style enables them and the buffer
                ' exists.
                If Not FillStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then
                    FillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(.VObjEffects, True)
                End If


            End If

            .x1 = x1
            .y1 = y1
            .Width = Wi
            .Height = He
            .BlendMode = TextOverPathProperties.BlendMode
            .SharpFeather = TextOverPathProperties.SharpFeather
            ' The object is rendered into its inner buffers before AddObjectToImage receives it.
            .RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        End With

        '   add object ToImage -> like undo-history...
        Me.AddObjectToImage(NewDrawnObj, True, "Draw Shape", True, -1)

    End Sub


    ''' <summary>
    ''' Hooks the shared text-over-path editor form to this control; DisableTextOverPathEdit
    ''' releases it.
    ''' </summary>
    Public Sub EnableTextOverPathEdit()

        MdlMain.FrmTextOverPathEditor.HookToPPPImg(Me)

    End Sub

    Public Sub DisableTextOverPathEdit()

        MdlMain.FrmTextOverPathEditor.ReleasePPPImg()

    End Sub

    ''' <summary>
    ''' Previews new path text on the active text-over-path object with the same save-render-restore
    ''' sequence as PreviewRtfTextChange. Nothing happens unless that object exists, has that type
    ''' and is selected.
    ''' </summary>
    Public Sub PreviewTextOverPathChange(ByVal PathText As String)


        If Not ActiveVObjRef Is Nothing Then

            If ActiveVObjRef.ObjectType = SelectionObjectType.type_TextOverPath Then

                If ActiveVObjRef.Selected Then

                    Dim l_ViewAdapter As New ClsViewAdapter()
                    ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)


                    With ActiveVObjRef

                        Dim lxWidth As Double
                        Dim LyHeight As Double
                        Dim lx1 As Double
                        Dim LY1 As Double
                        Dim lAngle As Double

                        lxWidth = .Width
                        LyHeight = .Height
                        lx1 = .x1
                        LY1 = .y1
                        lAngle = .Angle

                        '   apply change to lviewAdapter:
                        l_ViewAdapter.RealX = .xCenter
                        l_ViewAdapter.RealY = .yCenter
                        l_ViewAdapter.RealWidth = .Width
                        l_ViewAdapter.RealHeight = .Height
                        l_ViewAdapter.ViewX = l_ViewAdapter.ViewX - Me.ViewAdapter.ViewX
                        l_ViewAdapter.ViewY = l_ViewAdapter.ViewY - Me.ViewAdapter.ViewY

                        PicImgV.Visible = False

                        Dim l_objectVisiblityBuffer As Boolean = .Visible
                        .Visible = False

                        Me.RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, False)
                        ' TextPath is set on the live object here, so the timer commit later reads
                        ' it back from ActiveVObjRef.TextPath.
                        .TextPath = PathText

                        .RenderObjectPreivewSemiTransToHDC(PicImgV.Image, l_ViewAdapter.ViewX, l_ViewAdapter.ViewY, l_ViewAdapter.Zoom, 200, Nothing, Nothing, False)
                        .Visible = l_objectVisiblityBuffer

                        PicImgV.Visible = True

                        .Width = lxWidth
                        .Height = LyHeight
                        .x1 = lx1
                        .y1 = LY1
                        .Angle = lAngle

                    End With


                    ' Turning the timer off and on restarts its interval, so the commit below
                    ' waits until edits pause.
                    TimerTextOverPathUpdate.Enabled = False
                    TimerTextOverPathUpdate.Enabled = True

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The commit goes through the action-command overload with history enabled, so each pause in
    ''' editing becomes one undoable change.
    ''' </summary>
    Private Sub TimerTextOverPathUpdate_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerTextOverPathUpdate.Tick

        TimerTextOverPathUpdate.Enabled = False

        If Not ActiveVObjRef Is Nothing Then

            If ActiveVObjRef.ObjectType = SelectionObjectType.type_TextOverPath Then

                SetObjectTextOverPathProperties(TextOverPathObjectPropertyName.PathTextChange, ActiveVObjRef.TextPath, 0, True, True)

            End If

        End If


    End Sub

    ''' <summary>
    ''' Applies one property to one text-over-path object; objects of other types are left
    ''' unchanged. Value1 carries the text or family name, and Value2 carries numbers. For the style
    ''' flags, 1 turns the flag on and any other value turns it off. The font is edited in a local
    ''' variable and written back after the Select, then the object is re-rendered.
    ''' </summary>
    Public Sub SetObjectTextOverPathProperties(ByRef l_Vobj As Cls2010VectorialObject, ByVal PropertyToChange As TextOverPathObjectPropertyName, ByVal NewPropertyValue1 As String, ByVal NewPropertyValue2 As Long, Optional ByVal RefreshView As Boolean = True)

        With l_Vobj


            If .ObjectType = SelectionObjectType.type_TextOverPath Then

                Dim l_ObjRectBefore As Rectangle
                ' The screen rectangle is captured before the change so the repaint covers both
                ' where the object was and where it is now.
                l_ObjRectBefore = l_Vobj.Get_bmScreenRect()

                '   apply change if possible:
                Dim l_FNT As MdlDeclare1.StdFont = l_Vobj.FontTextOverPath

                Select Case PropertyToChange

                    Case TextOverPathObjectPropertyName.PathTextChange
                        .TextPath = CStr(NewPropertyValue1)

                    Case TextOverPathObjectPropertyName.PathTextShapeChanged
                        .TextOverPath_Path = CType(NewPropertyValue2, Cls2010TextOverPathVectorialObj.TextOverPath_PathType)

                    Case TextOverPathObjectPropertyName.PathTextBold
                        If NewPropertyValue2 = 1 Then
                            l_FNT.Style = l_FNT.Style Or FontStyle.Bold
                        Else
                            l_FNT.Style = l_FNT.Style And (Not FontStyle.Bold)
                        End If

                    Case TextOverPathObjectPropertyName.PathTextItalic
                        If NewPropertyValue2 = 1 Then
                            l_FNT.Style = l_FNT.Style Or FontStyle.Italic
                        Else
                            l_FNT.Style = l_FNT.Style And (Not FontStyle.Italic)
                        End If

                    Case TextOverPathObjectPropertyName.PathTextUnderLine
                        If NewPropertyValue2 = 1 Then
                            l_FNT.Style = l_FNT.Style Or FontStyle.Underline
                        Else
                            l_FNT.Style = l_FNT.Style And (Not FontStyle.Underline)
                        End If

                    Case TextOverPathObjectPropertyName.PathTextStrikeout
                        If NewPropertyValue2 = 1 Then
                            l_FNT.Style = l_FNT.Style Or FontStyle.Strikeout
                        Else
                            l_FNT.Style = l_FNT.Style And (Not FontStyle.Strikeout)
                        End If

                    Case TextOverPathObjectPropertyName.PathFontFamilyName
                        ' Constructing a FontFamily throws for a family name that is not
                        ' installed.
                        l_FNT.Name = New System.Drawing.FontFamily(NewPropertyValue1)

                    Case TextOverPathObjectPropertyName.PathFontSize
                        ' CInt throws OverflowException when the Long is outside the Integer
                        ' range.
                        l_FNT.Size = CInt(NewPropertyValue2)

                    Case TextOverPathObjectPropertyName.PathInsetPre
                        .PathInsetPre = CDbl(NewPropertyValue2)

                    Case TextOverPathObjectPropertyName.PathTensPre
                        .PathTensPre = CDbl(NewPropertyValue2)

                    Case TextOverPathObjectPropertyName.PathTextAntiAliasOFF
                        .AntiAlias = 0

                    Case TextOverPathObjectPropertyName.PathTextAntiAliasON
                        .AntiAlias = 1

                End Select

                '   process segment, commit changes:
                l_Vobj.FontTextOverPath = l_FNT
                l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                If RefreshView Then

                    Dim l_ObjRectAfter As Rectangle = l_Vobj.Get_bmScreenRect()
                    ' Example: if the text shrinks from a 200-wide to a 120-wide rectangle, the
                    ' union still covers the old 200 px, so the leftover pixels are repainted.
                    Dim l_TotalObjectsRect As Rectangle = MdlMain.GetTotalRect(l_ObjRectBefore, l_ObjRectAfter, Me.AdditionalFrameBorderToRefresh)

                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalObjectsRect), False)

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Packs the arguments into an action command and runs it through the overload below. The CType
    ''' between the two enums keeps the numeric value, so the two enums correspond by number.
    ''' </summary>
    Public Function SetObjectTextOverPathProperties(PropertyToChange As TextOverPathObjectPropertyName, ByVal NewPropertyValue1 As String, ByVal NewPropertyValue2 As Long, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_hourglass As New ClsHourGlass()

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

        l_ActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue1, NewPropertyValue2)

        SetObjectTextOverPathProperties = SetObjectTextOverPathProperties(l_ActionCommand, RefreshView, AddChangeToHistory)

        l_ActionCommand = Nothing

    End Function

    ''' <summary>
    ''' Runs an action command: it decodes the property and values, applies them to each selected
    ''' object or to the active object, repaints, and records history entries before and after the
    ''' change.
    ''' </summary>
    Public Function SetObjectTextOverPathProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim i As Integer
        i = 0

        Dim lo_Vobj As Cls2010VectorialObject
        Dim l_closeObj As Boolean
        l_closeObj = False

        Dim PropName As ShapeObjectProperyName
        Dim PropValueStr As String
        Dim PropValueLnk As Integer

        Dim TotalControlRect As Rectangle

        ' The property is converted to ShapeObjectProperyName and then passed on as
        ' TextOverPathObjectPropertyName; in both conversions the numeric value is what carries
        ' over.
        PropName = CType(l_ActionCommand.PropertyChangeType, ShapeObjectProperyName)
        PropValueStr = CStr(l_ActionCommand.PropertyChangeParms)
        PropValueLnk = CInt(l_ActionCommand.PropertyChangeParms2)

        ' The first history entry is added before any object is changed, and the entry holding the
        ' command is added at the end.
        If AddChangeToHistory Then Call AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Text(s) Property Change", Nothing, False)

        ' With a selection, each object is changed without its own repaint. The first object's
        ' rectangle starts TotalControlRect and each later object is merged into it, so only the
        ' post-change rectangles are combined.
        If ObjectSelected Then

            '   change refresh rect.. by one ojb:
            While GetNextSelectedObject(i, lo_Vobj)


                SetObjectTextOverPathProperties(lo_Vobj, PropName, PropValueStr, PropValueLnk, False)


                If l_closeObj = False Then
                    l_closeObj = True
                    TotalControlRect = lo_Vobj.Get_bmScreenRect
                Else
                    '   nextTime update or factor the total rect of all objects in selection refrsh REct, where
                    '   refreshRect will be = Factoring(RefreshRect,PreviersRect)

                    TotalControlRect = GetTotalRect(TotalControlRect, lo_Vobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)

                End If

            End While

            If RefreshView Then

                ' Full-refresh mode redraws the whole view. Otherwise the view image is replaced
                ' with a clone of PicImgV_Image_Buffer and only the combined rectangle is redrawn
                ' on it.
                If l_CommonActionsFullViewRefreshMode Then

                    RefresfALLViewRect(False, True, False)

                Else

                    '   this is quick fix:
                    Dim l_OldViewImage As Image = PicImgV.Image
                    PicImgV.Image = Nothing
                    ' The Is check keeps the shared buffer from being disposed when it was itself
                    ' the displayed image.
                    If Not l_OldViewImage Is Nothing AndAlso Not l_OldViewImage Is PicImgV_Image_Buffer Then l_OldViewImage.Dispose()
                    PicImgV.Image = PicImgV_Image_Buffer.Clone

                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalControlRect), False)

                End If


            End If

        Else

            '   single:
            SetObjectTextOverPathProperties(PPPImgActiveFrame_ActiveObject, PropName, PropValueStr, PropValueLnk, RefreshView)

        End If

        ' This entry stores the action command itself, keeping the changed property and values
        ' with the history.
        If AddChangeToHistory Then Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Text(s) Property Change", l_ActionCommand, False)

        ' The function returns True on every path.
        SetObjectTextOverPathProperties = True


    End Function

End Class
