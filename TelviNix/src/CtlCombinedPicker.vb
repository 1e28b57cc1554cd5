' A style picker control that offers either a short list of standard fills (white, black,
' transparent, the caller's fore and back styles, and optionally an image file) or a fully custom
' style from an embedded style picker. The two radio buttons decide which source is live and show
' the matching child controls. Every user change (radio, list index, file path, custom style) ends
' in SelectedStyleChanged carrying a fresh read of SelectedStyle. The whole state can be saved to
' a string and restored from one.
Option Explicit On
Option Strict On
Imports TelviNix.MdlPosStyler
Imports TelviNix.MdlBitmapFunctions
Public Class CtlCombinedPicker

    ''' <summary>
    ''' Holds the fore style passed to InitForeBackStyles, returned as is when list item 3 is
    ''' selected.
    ''' </summary>
    Private l_ForeColorPointer As Cls2010Styles
    Private l_BackColorPointer As Cls2010Styles
    ''' <summary>
    ''' Set only as a side effect of reading SelectedStyle, so it reflects the most recent read.
    ''' </summary>
    Private l_CreateFromFilePath As String = ""
    ''' <summary>
    ''' Target box size for an image loaded through the From File entry; the image is fitted into
    ''' this box.
    ''' </summary>
    Public DefCreateFromFile_StyleWi As Integer = 100
    Public DefCreateFromFile_StyleHe As Integer = 100

    Public Event SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles)

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub
    ''' <summary>
    ''' Builds the three fixed entries, so the entries added later always land at indexes 3, 4 and
    ''' 5. The handler is detached first so that clearing the list and setting SelectedIndex to 0
    ''' raise no SelectedStyleChanged during setup.
    ''' </summary>
    Private Sub InitCombo()
        RemoveHandler RadDropDownList1.SelectedIndexChanged, AddressOf Me.RadDropDownList1_SelectedIndexChanged
        RadDropDownList1.Items.Clear()
        RadDropDownList1.Items.Add(" White")
        RadDropDownList1.Items.Add(" Black")
        RadDropDownList1.Items.Add(" Transparent")


        RadDropDownList1.Items(0).Image = My.Resources.NewWhite16
        RadDropDownList1.Items(1).Image = My.Resources.NewBlack16
        RadDropDownList1.Items(2).Image = My.Resources.Transparency
        RadDropDownList1.SelectedIndex = 0

        AddHandler RadDropDownList1.SelectedIndexChanged, AddressOf Me.RadDropDownList1_SelectedIndexChanged
    End Sub


    ''' <summary>
    ''' Must be called before the list is used, because it runs InitCombo and then appends the Fore
    ''' Style and Back Style entries. Their thumbnails are drawn from the given styles at the size
    ''' of item 0's icon.
    ''' </summary>
    Public Sub InitForeBackStyles(ByRef l_ForeStyle As Cls2010Styles, ByRef l_BackStyle As Cls2010Styles, Optional ByVal AddCreateFromFileOption As Boolean = False)
        Dim iBmp As Bitmap
        InitCombo()
        iBmp = New Bitmap(RadDropDownList1.Items(0).Image.Width, RadDropDownList1.Items(0).Image.Height, Imaging.PixelFormat.Format24bppRgb)
        ' Renders the whole fore style into the thumbnail with smart fit stretching.
        l_ForeStyle.SetPosStyler_Style_To_Bitmap(iBmp, 0, 0, iBmp.Width, iBmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
        RadDropDownList1.Items.Add(" Fore Style")
        RadDropDownList1.Items(3).Image = iBmp
        iBmp = Nothing

        iBmp = New Bitmap(RadDropDownList1.Items(0).Image.Width, RadDropDownList1.Items(0).Image.Height, Imaging.PixelFormat.Format24bppRgb)
        l_BackStyle.SetPosStyler_Style_To_Bitmap(iBmp, 0, 0, iBmp.Width, iBmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
        RadDropDownList1.Items.Add(" Back Style")
        RadDropDownList1.Items(4).Image = iBmp
        iBmp = Nothing

        l_ForeColorPointer = l_ForeStyle
        l_BackColorPointer = l_BackStyle

        ' The From File entry exists only with this option, so index 5 (which shows the path
        ' selector) is reachable only then.
        If AddCreateFromFileOption Then
            RadDropDownList1.Items.Add(" From File...")
            RadDropDownList1.Items(5).Image = My.Resources.Open
        End If

    End Sub
    Public Sub InitContentsFolders(ByVal DefStyleDir As String, ByVal GradientsDir As String, ByVal DefPatterns As String)
        Me.CtlStylePicker1.DropDownDefGradientsDir = GradientsDir
        Me.CtlStylePicker1.DropDownDefPatternsDir = DefPatterns
        Me.CtlStylePicker1.DropDownDefStyleDir = DefStyleDir
    End Sub


    ''' <summary>
    ''' Hooks the style into the embedded picker and switches to custom mode. If the radio was not
    ''' already checked, its handler runs and raises SelectedStyleChanged.
    ''' </summary>
    Public Sub InitCustomStyle(ByRef l_CustomeStyle As Cls2010Styles, Optional ByVal SelectCustomStyleAsDefualt As Boolean = False)
        Me.CtlStylePicker1.HookToStyleClass(l_CustomeStyle, True)
        Me.RDBtnCustomize.Checked = True

    End Sub


    ''' <summary>
    ''' Standard mode shows the list. The path selector is visible only while the From File entry
    ''' (index 5) is selected.
    ''' </summary>
    Private Sub RDBtnStandard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBtnStandard.CheckedChanged
        Me.RadDropDownList1.Visible = True

        Me.CtlPosPathSelect1.Visible = Me.RadDropDownList1.SelectedIndex = 5

        Me.CtlStylePicker1.Visible = False
        RaiseEvent SelectedStyleChanged(Me.SelectedStyle)
    End Sub
    ''' <summary>
    ''' Custom mode hides the list and path selector and shows the embedded picker.
    ''' </summary>
    Private Sub RDBtnCustomize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBtnCustomize.CheckedChanged
        Me.RadDropDownList1.Visible = False
        Me.CtlPosPathSelect1.Visible = False
        Me.CtlStylePicker1.Visible = True
        RaiseEvent SelectedStyleChanged(Me.SelectedStyle)

    End Sub

    ''' <summary>
    ''' Each read of this property builds its result from the current control state. Indexes 0 to 2
    ''' return a new style on every read, 3 and 4 return the stored fore and back styles, and 5
    ''' loads the chosen file. In custom mode the embedded picker's active style is returned.
    ''' </summary>
    Public ReadOnly Property SelectedStyle() As Cls2010Styles
        Get
            Dim l_Style As Cls2010Styles
            ' Cleared on every read, so CreateFromFilePath is non-empty only after a successful
            ' read of the From File entry.
            Me.l_CreateFromFilePath = ""
            If RDBtnStandard.Checked Then
                Select Case RadDropDownList1.SelectedIndex
                    Case 0
                        l_Style = New Cls2010Styles(True)
                        With l_Style
                            .PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                            .PosStyleType_m_SolidColor = Drawing.Color.FromArgb(255, 255, 255, 255)
                        End With
                        Return l_Style
                    Case 1
                        l_Style = New Cls2010Styles(True)
                        With l_Style
                            .PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                            .PosStyleType_m_SolidColor = Drawing.Color.FromArgb(255, 0, 0, 0)
                        End With
                        Return l_Style
                    Case 2
                        l_Style = New Cls2010Styles(True)
                        With l_Style
                            .PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent
                        End With
                        Return l_Style
                    Case 3
                        Return Me.l_ForeColorPointer
                    Case 4
                        Return Me.l_BackColorPointer
                    Case 5 'From File....
                        ' An empty path or a file that does not exist falls back to opaque white
                        ' rather than returning no style.
                        If Me.CtlPosPathSelect1.Path = "" Or IsFileExist(CtlPosPathSelect1.Path) = False Then
                            Me.l_CreateFromFilePath = ""
                            l_Style = New Cls2010Styles(True)
                            With l_Style
                                .PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                                .PosStyleType_m_SolidColor = Drawing.Color.FromArgb(255, 255, 255, 255)
                            End With
                            Return l_Style
                        Else
                            Me.l_CreateFromFilePath = CtlPosPathSelect1.Path
                            ' The image is loaded onto a temporary vector object sized to the
                            ' default box. Its fill style is then copied into a new style.
                            Dim l_Vobj As New Cls2010VectorialObject
                            l_Vobj.Width = Me.DefCreateFromFile_StyleWi
                            l_Vobj.Height = Me.DefCreateFromFile_StyleHe
                            ' AutoFit is passed, so a file with a differing aspect ratio never
                            ' opens the stretch mode dialog here.
                            If SetObjectStyleBitmap_FromFile(l_Vobj, Me.l_CreateFromFilePath, SetVobjBitmap_AspectRatioMode.AutoFit) Then
                                l_Style = New Cls2010Styles(True)
                                l_Vobj.FillStyle.CloneStyleTo(l_Style)
                                l_Vobj = Nothing
                            Else
                                l_Vobj = Nothing
                                l_Style = New Cls2010Styles(True)
                                With l_Style
                                    .PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                                    .PosStyleType_m_SolidColor = Drawing.Color.FromArgb(255, 255, 255, 255)
                                End With
                            End If
                            Return l_Style

                        End If
                End Select
            ElseIf RDBtnCustomize.Checked Then
                Return Me.CtlStylePicker1.ActiveStyle
            End If

        End Get
    End Property
    Public ReadOnly Property CreateFromFilePath() As String
        Get
            Return Me.l_CreateFromFilePath
        End Get
    End Property

    ''' <summary>
    ''' Any change inside the embedded picker is forwarded as a change of this control's selection.
    ''' </summary>
    Private Sub CtlStylePicker1_NewStyleSelected(ByRef l_NewStyle As Cls2010Styles) Handles CtlStylePicker1.NewStyleSelected
        RaiseEvent SelectedStyleChanged(Me.SelectedStyle)
    End Sub


    Private Sub RadDropDownList1_SelectedIndexChanged(ByVal sender As Object, ByVal e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles RadDropDownList1.SelectedIndexChanged
        Me.CtlPosPathSelect1.Visible = Me.RadDropDownList1.SelectedIndex = 5

        RaiseEvent SelectedStyleChanged(Me.SelectedStyle)


    End Sub
    ''' <summary>
    ''' Standard mode serialises as "~!~" &amp; index &amp; "~!~" &amp; path. For example,
    ''' Transparent with no file gives "~!~2~!~". Custom mode serialises the active style's own data
    ''' string, which SetControlInfoFromDataStr tells apart by the missing "~!~" prefix.
    ''' </summary>
    Public Function GetControlInfoDataStr() As String
        Const Cra As String = "~!~"
        If Me.RDBtnStandard.Checked Then
            Return Cra & CStr(Me.RadDropDownList1.SelectedIndex) & Cra & l_CreateFromFilePath

        Else
            Return CtlStylePicker1.ActiveStyle.GetClassDataToString(False, True, False, False)
        End If
    End Function
    Public Sub SetControlInfoFromDataStr(ByVal l_DataStr As String)
        Try
            ' Splitting "~!~5~!~x" on the marker yields "", "5" and "x", so element 1 is the index
            ' and element 2 the path.
            If Mid(l_DataStr, 1, 3) = "~!~" Then
                Dim StrArr() As String
                StrArr = Split(l_DataStr, "~!~")
                If IsNumeric(StrArr(1)) Then
                    ' Setting the radio and then the index can each raise SelectedStyleChanged
                    ' through their handlers. The path is assigned after the index.
                    Me.RDBtnStandard.Checked = True
                    Me.RadDropDownList1.SelectedIndex = CInt(StrArr(1))
                End If
                Me.CtlPosPathSelect1.Path = StrArr(2)
            Else
                ' An empty string leaves the custom style untouched and does not switch mode.
                If l_DataStr <> "" Then
                    CtlStylePicker1.ActiveStyle.SetClassDataFromString(l_DataStr, True)
                    ' The preview is redrawn after the style data is replaced, and only then is
                    ' custom mode selected.
                    CtlStylePicker1.RefreshStylePreview()
                    RDBtnCustomize.Checked = True
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub CtlPosPathSelect1_PathChanged(ByVal NewPath As String) Handles CtlPosPathSelect1.PathChanged
        RaiseEvent SelectedStyleChanged(Me.SelectedStyle)
    End Sub

    ''' <summary>
    ''' Loads an image file, resizes it to fit l_Vobj's width and height, and installs it either as
    ''' the object's bitmap or as its fill style's custom image. Returns True on success. On any
    ''' exception it disposes the loaded bitmap, shows the message and returns False.
    ''' </summary>
    Public Function SetObjectStyleBitmap_FromFile(ByRef l_Vobj As Cls2010VectorialObject, ByVal l_ImagePath As String, Optional ByVal ResizeMode As SetVobjBitmap_AspectRatioMode = SetVobjBitmap_AspectRatioMode.AskUser) As Boolean
        Dim l_Bmp As Bitmap = Nothing
        Try
            SetObjectStyleBitmap_FromFile = False

            Dim myPPPIMG_holder As New ClsPPPImageHolder
            myPPPIMG_holder.CreateNew(l_ImagePath, "", True)


            ' Renders the whole image at its real size into l_Bmp.
            myPPPIMG_holder.RenderImageIntoBitmap(l_Bmp, 0, 0, myPPPIMG_holder.ImageRealWidth, myPPPIMG_holder.ImageRealHeight, 1, True, False, False)
            myPPPIMG_holder = Nothing

            Dim l_SourceAspectRatio As Double
            l_SourceAspectRatio = l_Bmp.Width / l_Bmp.Height

            Dim l_DestAspectRatio As Double
            l_DestAspectRatio = l_Vobj.Width / l_Vobj.Height

            Dim l_ResizeMode As SetVobjBitmap_AspectRatioMode
            ' Ratios within 0.3 of each other count as a match and use AutoFit_MaxFill without
            ' asking. For example, a 120x100 image (1.2) on a 100x100 box (1.0) matches, while
            ' 400x200 (2.0) does not and falls to ResizeMode.
            If l_SourceAspectRatio >= l_DestAspectRatio - 0.3 And l_SourceAspectRatio <= l_DestAspectRatio + 0.3 Then
                l_ResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
            Else
                Select Case ResizeMode
                    Case SetVobjBitmap_AspectRatioMode.AskUser
                        ' Only the AskUser mode opens a dialog, and its answer becomes the resize
                        ' mode.
                        Dim new_dlg_SelectStretchMode As New DlgSelectStretchMode
                        l_ResizeMode = new_dlg_SelectStretchMode.SelectImageStretchMode()
                        new_dlg_SelectStretchMode = Nothing

                    Case SetVobjBitmap_AspectRatioMode.AutoFit
                        l_ResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit
                    Case SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
                        l_ResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
                    Case SetVobjBitmap_AspectRatioMode.Stretch
                        l_ResizeMode = SetVobjBitmap_AspectRatioMode.Stretch
                    Case Else

                End Select
            End If

            Dim l_Dest_Width As Double
            Dim l_Dest_Height As Double


            '//////////////////////////////////////////////////////////
            'Create the Original size bitmap
            If l_ResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit Or l_ResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill Then
                ' Fit modes keep the source ratio inside the box. For example, a 400x200 image on
                ' 100x100 takes width 100 and height 100/2.0 = 50. Stretch and other modes take
                ' the box size exactly.
                If l_DestAspectRatio < l_SourceAspectRatio Then
                    l_Dest_Width = l_Vobj.Width
                    l_Dest_Height = l_Dest_Width / l_SourceAspectRatio
                Else
                    l_Dest_Height = l_Vobj.Height
                    l_Dest_Width = l_Dest_Height * l_SourceAspectRatio
                End If
            Else
                l_Dest_Width = l_Vobj.Width
                l_Dest_Height = l_Vobj.Height
            End If

            ' CInt rounds the fractional size. For example, 100/1.2 = 83.33 becomes 83 pixels.
            Dim l_ResizedBmp As New Bitmap(CInt(Math.Abs(l_Dest_Width)), CInt(Math.Abs(l_Dest_Height)), Imaging.PixelFormat.Format24bppRgb)
            Dim G As Graphics
            G = Graphics.FromImage(l_ResizedBmp)

            Dim SrcRc As Rectangle
            SrcRc = New Rectangle(0, 0, l_Bmp.Width, l_Bmp.Height)
            Dim DestRc As Rectangle
            DestRc = New Rectangle(0, 0, l_ResizedBmp.Width, l_ResizedBmp.Height)

            G.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            ' Draws the full source rectangle into the full destination rectangle with bilinear
            ' filtering, so the image is scaled and not cropped.
            G.DrawImage(l_Bmp, DestRc, SrcRc, GraphicsUnit.Pixel)
            G.Dispose()


            '/// ASSIGN THE BITMAP TO THE VOBJ BITMAP
            If l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
                ' Bitmap-type objects receive the resized bitmap directly, so it is not disposed
                ' on this branch.
                l_Vobj.VObjBitmap_SetBitmap(l_ResizedBmp, 0, 0, l_ResizedBmp.Width, l_ResizedBmp.Height)
            Else
                ' Other objects get a copy of the resized bitmap as their fill image. The resized
                ' bitmap is then disposed, since only the copy is kept.
                l_Vobj.FillStyle.StyleCustomImage = New Bitmap(l_ResizedBmp.Width, l_ResizedBmp.Height, Imaging.PixelFormat.Format24bppRgb)
                CloneBitmapUsingGraphics(l_ResizedBmp, l_Vobj.FillStyle.StyleCustomImage, -1, -1, False)
                l_ResizedBmp.Dispose()


                ' Switches the fill to the custom image and resets path, scales to 100, angle and
                ' offsets to 0, so the image appears at its fitted size.
                l_Vobj.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                l_Vobj.FillStyle.StyleCustomImagePath = ""
                l_Vobj.FillStyle.StyleCustomImageScale = 100
                l_Vobj.FillStyle.StyleCustomImageScaleX = 100
                l_Vobj.FillStyle.StyleCustomImageScaleY = 100
                l_Vobj.FillStyle.StyleCustomImageAngle = 0
                l_Vobj.FillStyle.StyleCustomImage_OffsetX_Prec = 0
                l_Vobj.FillStyle.StyleCustomImage_OffsetY_Prec = 0

            End If


            ' The wrap mode records the resize mode. The two fit modes are stored as StyleWarpMode
            ' values cast into the WrapMode field, and Stretch uses Clamp.
            If l_ResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit Then
                l_Vobj.FillStyle.StyleCustomImageWrapMode = CType(StyleWarpMode.WM_AutoFit, System.Drawing.Drawing2D.WrapMode)
            ElseIf l_ResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill Then
                l_Vobj.FillStyle.StyleCustomImageWrapMode = CType(StyleWarpMode.WM_AutoFit_MaxFill, System.Drawing.Drawing2D.WrapMode)
            Else
                l_Vobj.FillStyle.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
            End If

            l_Bmp.Dispose()
            l_Bmp = Nothing

            SetObjectStyleBitmap_FromFile = True
        Catch ex As Exception
            If l_Bmp IsNot Nothing Then l_Bmp.Dispose()
            MsgBox(ex.Message)
        End Try
    End Function


End Class
