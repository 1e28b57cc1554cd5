''' <summary>
''' A drop-down style control that lets the user pick a vector path or shape and shows the picked
''' shape as a small preview on its own button. It hosts one CtlPosVectorPathSelect picker and shows
''' it in a new FrmPosPopup each time the button is clicked. The PopupType property decides whether
''' the toggle button (area mode) or the push button (gradient-path mode) is shown. The picker's
''' selection events come back here, where the preview bitmap is scaled onto the visible button, the
''' current library and ID are stored, and PathSelected or GradientPathSelected is raised. A WasInit
''' flag makes the picker's setup run only on the first opening, or again after a setter or
''' ForceRefreshNextPopup clears it.
''' </summary>
Public Class CtlPosPopupVectorPathSelect
    ''' <summary>
    ''' Drawing settings passed to the picker the first time an area-mode popup opens; changing them
    ''' later has no effect until the init flag is cleared.
    ''' </summary>
    Public ShapeFillColorPP As Color = SystemColors.WindowText
    Public DrawStylePP As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined
    Public OutlineDrawDashStylePP As Drawing2d.DashStyle = Drawing2d.DashStyle.Dash
    Public OutlineDrawWidthPP As Integer = 2

    ''' <summary>
    ''' Colours and style passed to the picker for the previews it returns in area mode; gradient
    ''' mode uses its own fixed values instead.
    ''' </summary>
    Public PrevImageFillColor As Color = Color.FromArgb(255, 0, 0, 0)
    Public PrevImageOutLineColor As Color = Color.FromArgb(255, 0, 0, 0)
    Public PrevImageDrawStyle As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined


    Private l_PopupType As PopUpSelectPath_Mode = PopUpSelectPath_Mode.Mode_SelectArea
    Private l_CurSelectedPath_Library As MdlPaths.pathType = MdlPaths.pathType.Geometric
    Private l_CurSelectedPath_ID As Integer = 0

    ''' <summary>
    ''' Scales the preview size stored in the picker. With factor 2, setting BtnPrevImageWiHe to 16
    ''' stores 32 in the picker, and reading it back gives 16 again.
    ''' </summary>
    Public PrevImageQAfactor As Double = 1

    Private l_GradientPathSetStyle As Cls2010Styles

    ''' <summary>
    ''' False means the next popup must push settings into the picker and call InitControl.
    ''' PopupType, CurSelectedPath_Library, GradientPathSetStyle and ForceRefreshNextPopup can clear
    ''' it.
    ''' </summary>
    Private l_CtlPathPicker_WasInit As Boolean
    Private WithEvents l_CtlPathPicker As New CtlPosVectorPathSelect
    Public Event PathSelected(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer)
    Public Event GradientPathSelected(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByVal RadialGradientSelected As Boolean)

    Public Sub New()


        ' Cet appel est requis par le concepteur.
        InitializeComponent()
         
        ' The same picker instance is reused for every popup, so its size and state carry over
        ' from one opening to the next.
        l_CtlPathPicker.Width = 240
        l_CtlPathPicker.Height = 250

        ' Stored through the property, so the picker gets 16 times the QA factor in effect at this
        ' moment.
        BtnPrevImageWiHe = 16
        ChkSelect.Visible = True
        BtnSelect.Visible = False

        ' Both buttons are laid over the whole control at its construction size. Only one of them
        ' is visible at a time.
        ChkSelect.Left = 0
        ChkSelect.Top = 0
        ChkSelect.Width = Me.Width
        ChkSelect.Height = Me.Height

        BtnSelect.Left = 0
        BtnSelect.Top = 0
        BtnSelect.Width = Me.Width
        BtnSelect.Height = Me.Height

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub ChkSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSelect.Click
        ' A new popup form is made on every click, but it hosts the shared picker.
        Dim TmpPopup As New FrmPosPopup(Me, l_CtlPathPicker, True, True, "Shape/Path Select", FormBorderStyle.SizableToolWindow)
        TmpPopup.Show()

        ' Settings are pushed before InitControl, and only once per init cycle, so a selection
        ' made earlier in the picker is kept across openings.
        If l_CtlPathPicker_WasInit = False Then
            l_CtlPathPicker.ShapeFillColor = Me.ShapeFillColorPP
            l_CtlPathPicker.DrawStyle = Me.DrawStylePP
            l_CtlPathPicker.OutlineDrawDashStyle = Me.OutlineDrawDashStylePP
            l_CtlPathPicker.OutlineDrawWidth = Me.OutlineDrawWidthPP

            l_CtlPathPicker.RetPrevImageFillColor = Me.PrevImageFillColor
            l_CtlPathPicker.RetPrevImageOutLineColor = Me.PrevImageOutLineColor
            l_CtlPathPicker.RetPrevImageDrawStyle = Me.PrevImageDrawStyle

            l_CtlPathPicker_WasInit = True
            l_CtlPathPicker.InitControl(CurSelectedPath_Library, CurSelectedPath_ID)
        End If

        ' When the box is checked, asking the picker to raise NewPathSelected runs the handler
        ' below, which refreshes the preview and raises PathSelected. Either way the box is left
        ' checked.
        If ChkSelect.Checked = True Then
            l_CtlPathPicker.RaiseEvent_NewPathSelected()
            ChkSelect.Checked = True
        Else
            ChkSelect.Checked = True
        End If
    End Sub

    'start idem as btnselect_click sub
    Private Sub BtnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSelect.Click
        OpenSelectGradientPathPopup()
    End Sub
    Public Sub OpenSelectGradientPathPopup()
        ' Makes sure a style exists, so the InitControl call below always gets one. The getter and
        ' setter run here, so a first assignment also clears the init flag.
        If Me.GradientPathSetStyle Is Nothing Then
            Me.GradientPathSetStyle = New Cls2010Styles(True)
        End If

        Dim TmpPopup As New FrmPosPopup(Me, l_CtlPathPicker, True, True, "Shape/Path Select", FormBorderStyle.SizableToolWindow)
        TmpPopup.Show()

        If l_CtlPathPicker_WasInit = False Then
            ' Gradient mode uses fixed preview settings: a white fill, a blue solid outline of
            ' width 1, and filled shapes.
            l_CtlPathPicker.RetPrevImageFillColor = Color.FromArgb(255, 255, 255, 255)
            l_CtlPathPicker.RetPrevImageOutLineColor = Color.FromArgb(255, 74, 125, 177)
            l_CtlPathPicker.RetPrevImageDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
            l_CtlPathPicker.OutlineDrawDashStyle = Drawing.Drawing2D.DashStyle.Solid
            l_CtlPathPicker.OutlineDrawWidth = 1
            l_CtlPathPicker.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
            l_CtlPathPicker_WasInit = True
            l_CtlPathPicker.InitControl(Me.GradientPathSetStyle, False)
        End If

    End Sub
    'end idem
    Private Sub l_CtlPathPicker_NewPathSelected(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As System.Drawing.Bitmap) Handles l_CtlPathPicker.NewPathSelected
        Dim ResizedBitmap As Bitmap
        ' The scale is a percentage that makes the preview as wide as BtnPrevImageWiHe. For
        ' example, a 64-pixel image with a size of 16 gives 16/64*100 = 25.
        ResizeBitmap(SelectedPathPrevImage, ResizedBitmap, BtnPrevImageWiHe / SelectedPathPrevImage.Width * 100, Drawing2D.InterpolationMode.Bilinear)
        ChkSelect.Image = ResizedBitmap
        ResizedBitmap = Nothing
        l_CurSelectedPath_Library = SelectedPath_Library
        l_CurSelectedPath_ID = SelectedPath_ID
        RaiseEvent PathSelected(SelectedPath_Library, SelectedPath_ID)
    End Sub
    ''' <summary>
    ''' A double click stores the selection, reuses the single-click handler for the preview and
    ''' event, then hides the form that hosts the picker.
    ''' </summary>
    Private Sub l_CtlPathPicker_NewPathSelected_DoubleClick(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As System.Drawing.Bitmap) Handles l_CtlPathPicker.NewPathSelected_DoubleClick
        l_CurSelectedPath_Library = SelectedPath_Library
        l_CurSelectedPath_ID = SelectedPath_ID
        l_CtlPathPicker_NewPathSelected(SelectedPath_Library, SelectedPath_ID, SelectedPathPrevImage)
        l_CtlPathPicker.ParentForm.Hide()
    End Sub
    'start idem new selectedpath 
    Private Sub l_CtlPathPicker_NewGradientPathSelected(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As System.Drawing.Bitmap, ByVal RadialGradientSelected As Boolean) Handles l_CtlPathPicker.NewGradientPathSelected
        Dim ResizedBitmap As Bitmap
        ResizeBitmap(SelectedPathPrevImage, ResizedBitmap, BtnPrevImageWiHe / SelectedPathPrevImage.Width * 100, Drawing2D.InterpolationMode.Bilinear)
        Dim g As Graphics
        ' The gray frame is drawn only in gradient mode. Width-1 and Height-1 keep the rectangle's
        ' right and bottom edges inside the bitmap.
        If BtnSelect.Visible Then
            g = Graphics.FromImage(ResizedBitmap)
            g.DrawRectangle(Pens.Gray, 0, 0, ResizedBitmap.Width - 1, ResizedBitmap.Height - 1)
            g.Dispose()
        End If


        BtnSelect.Image = ResizedBitmap
        ResizedBitmap = Nothing
        l_CurSelectedPath_Library = SelectedPath_Library
        l_CurSelectedPath_ID = SelectedPath_ID
        RaiseEvent GradientPathSelected(SelectedPath_Library, SelectedPath_ID, RadialGradientSelected)
    End Sub
    Private Sub l_CtlPathPicker_NewGradientPathSelected_DoubleClick(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As System.Drawing.Bitmap, ByVal RadialGradientSelected As Boolean) Handles l_CtlPathPicker.NewGradientPathSelected_DoubleClick
        l_CurSelectedPath_Library = SelectedPath_Library
        l_CurSelectedPath_ID = SelectedPath_ID
        l_CtlPathPicker_NewGradientPathSelected(SelectedPath_Library, SelectedPath_ID, SelectedPathPrevImage, RadialGradientSelected)
        l_CtlPathPicker.ParentForm.Hide()
    End Sub
    ''' <summary>
    ''' Re-initialises the picker with the current gradient style, passing True, and then has it
    ''' raise RefreshPopupButtonImage. That event is handled just below and redraws the button
    ''' preview without opening the popup.
    ''' </summary>
    Public Sub RefreshBtnPrevImage()
        l_CtlPathPicker.InitControl(l_GradientPathSetStyle, True)
        l_CtlPathPicker.RaiseEvent_RefreshBtnPrevImage()
    End Sub
    'end
    Private Sub l_CtlPathPicker_RefreshPopupButtonImage(ByRef SelectedPathPrevImage As System.Drawing.Bitmap) Handles l_CtlPathPicker.RefreshPopupButtonImage
        Dim ResizedBitmap As Bitmap
        ResizeBitmap(SelectedPathPrevImage, ResizedBitmap, BtnPrevImageWiHe / SelectedPathPrevImage.Width * 100, Drawing2D.InterpolationMode.Bilinear)

        If BtnSelect.Visible Then
            Dim g As Graphics
            g = Graphics.FromImage(ResizedBitmap)
            g.DrawRectangle(Pens.Gray, 0, 0, ResizedBitmap.Width - 1, ResizedBitmap.Height - 1)
            g.Dispose()
        End If

        ' Whichever button is visible gets the new image. In gradient mode it also gets the gray
        ' frame.
        If ChkSelect.Visible Then
            ChkSelect.Image = ResizedBitmap
        End If
        If BtnSelect.Visible Then
            BtnSelect.Image = ResizedBitmap
        End If
        ResizedBitmap = Nothing
    End Sub
    'start SELECT BUTTON PROPERTY
    Public Property BtnSelect_Checked() As String
        Get
            Return ChkSelect.Checked
        End Get
        Set(ByVal value As String)
            ChkSelect.Checked = value
        End Set
    End Property
    Public Property BtnSelect_CheckedBool() As Boolean
        Get
            Return ChkSelect.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkSelect.Checked = value
        End Set
    End Property
    'end
    'start pop type
    Public Enum PopUpSelectPath_Mode
        Mode_SelectArea = 0
        Mode_SelectGradientPath = 1
    End Enum
    Public Property PopupType() As PopUpSelectPath_Mode
        Get
            Return l_PopupType
        End Get
        Set(ByVal value As PopUpSelectPath_Mode)
            ' Assigning the current mode does nothing. A real change resets the init flag and the
            ' stored gradient style, then shows exactly one button; an unknown value falls back to
            ' the checkbox.
            If value <> l_PopupType Then
                l_PopupType = value
                l_CtlPathPicker_WasInit = False
                l_GradientPathSetStyle = Nothing
                Me.ChkSelect.Visible = False
                Me.BtnSelect.Visible = False
                Select Case l_PopupType
                    Case PopUpSelectPath_Mode.Mode_SelectArea
                        Me.ChkSelect.Visible = True
                    Case PopUpSelectPath_Mode.Mode_SelectGradientPath

                        Me.BtnSelect.Visible = True
                    Case Else
                        Me.ChkSelect.Visible = True

                End Select
            End If


        End Set
    End Property
    'end
    Public Property CurSelectedPath_Library() As MdlPaths.pathType
        Get
            Return l_CurSelectedPath_Library
        End Get
        Set(ByVal value As MdlPaths.pathType)
            l_CurSelectedPath_Library = value
            ' A library change forces a fresh InitControl on the next opening. A change of ID
            ' alone, in the setter below, does not.
            l_CtlPathPicker_WasInit = False

        End Set
    End Property
    Public Property CurSelectedPath_ID() As Integer
        Get
            Return l_CurSelectedPath_ID
        End Get
        Set(ByVal value As Integer)
            l_CurSelectedPath_ID = value

        End Set
    End Property
    Public Sub ForceRefreshNextPopup()
        l_CtlPathPicker_WasInit = False
    End Sub
    Public Property BtnPrevImageWiHe() As Integer
        Get
            ' Returns the picker's stored size divided by the QA factor, and the result is
            ' converted back to Integer.
            Return l_CtlPathPicker.RetPrevImageWiHe / PrevImageQAfactor

        End Get
        Set(ByVal value As Integer)
            l_CtlPathPicker.RetPrevImageWiHe = value * PrevImageQAfactor
        End Set
    End Property
    Public Property GradientPathSetStyle() As Cls2010Styles
        Get
            Dim TmpStyle As Cls2010Styles
            ' When no style is set, the getter returns Nothing. Otherwise it returns what
            ' CloneStyleTo writes into the local variable.
            If l_GradientPathSetStyle IsNot Nothing Then
                l_GradientPathSetStyle.CloneStyleTo(TmpStyle)
            End If
            Return TmpStyle
        End Get
        Set(ByVal value As Cls2010Styles)
            ' Assigning Nothing is ignored and keeps the current style. Otherwise the init flag is
            ' cleared when no style existed before, or when the gradient shape mode changed. It is
            ' also cleared when, in shape mode, the shape library differs, or in radial mode, the
            ' radial library differs. Only then is the new value cloned into the field.
            If value IsNot Nothing Then
                If l_GradientPathSetStyle IsNot Nothing Then
                    If l_GradientPathSetStyle.PosStyleType_m_GradShape <> value.PosStyleType_m_GradShape Then l_CtlPathPicker_WasInit = False

                    If l_GradientPathSetStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape And l_GradientPathSetStyle.PosStyleType_GradShapePath_Lib <> value.PosStyleType_GradShapePath_Lib Then
                        l_CtlPathPicker_WasInit = False
                    End If

                    If l_GradientPathSetStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial And l_GradientPathSetStyle.PosStyleType_GradRadialPath_Lib <> value.PosStyleType_GradRadialPath_Lib Then
                        l_CtlPathPicker_WasInit = False
                    End If
                Else
                    l_CtlPathPicker_WasInit = False
                End If

                value.CloneStyleTo(l_GradientPathSetStyle)
            End If
        End Set
    End Property

    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            ' True while the picker sits in a visible parent, which here is the open popup. False
            ' when it has no parent.
            If l_CtlPathPicker.Parent IsNot Nothing Then
                Try
                    Return l_CtlPathPicker.Parent.Visible
                Catch ex As Exception

                End Try

            Else
                Return False
            End If
        End Get
    End Property
End Class
