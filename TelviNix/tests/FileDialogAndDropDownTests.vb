' The open dialog and the combined style picker's drop-down, as the program uses them. Both stand on outside controls
' that are replaced by the small libraries in stubs/.
Public Class FileDialogAndDropDownTests
    ''' <summary>
    ''' Holds the last style passed to StyleChanged, so the combined picker test can check what
    ''' SelectedStyleChanged delivered after each selection.
    ''' </summary>
    Private raisedStyle As Cls2010Styles

    <Fact>
    Public Sub OpenDialog_ListsTheFolderImages_AndReturnsTheFileChosenByName()
        ' A unique temporary folder for each run, since the "N" format gives the GUID as 32 digits
        ' without hyphens. It holds a subfolder, a PNG, a JPEG and a text file, so the listing
        ' shows what the image filter keeps and drops.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tnx-open-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "sub"))
        Using bmp As New Bitmap(8, 8)
            bmp.Save(IO.Path.Combine(dir, "a.png"), Imaging.ImageFormat.Png)
            bmp.Save(IO.Path.Combine(dir, "b.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        IO.File.WriteAllText(IO.Path.Combine(dir, "notes.txt"), "not an image")

        Dim listed As String() = Nothing
        ' Counts timer ticks so the wait for the filter is bounded: after 25 ticks, about five
        ' seconds at 200 ms, the user goes on anyway.
        Dim ticks As Integer = 0
        ' The dialog is modal: a timer on its message loop plays the user, and always closes it.
        Dim user As New Timer With {.Interval = 200}
        AddHandler user.Tick,
            Sub()
                ticks += 1
                ' The dialog is looked up among the open forms; ticks that come before it is shown
                ' do nothing.
                Dim dlg As FileOpenDialogWP = Application.OpenForms.OfType(Of FileOpenDialogWP)().FirstOrDefault()
                If dlg Is Nothing OrElse Not dlg.Visible Then Return
                ' The dialog puts its image filter in place on its own first tick.
                If AllControls(dlg).OfType(Of GongSolutions.Shell.FileFilterComboBox)().First().Items.Count < 2 AndAlso ticks < 25 Then Return
                ' Stopped before acting, so a slow answer cannot be started a second time by the
                ' next tick.
                user.Stop()
                Try
                    ' The file list is the ListView inside the shell view, and its item texts are
                    ' what the dialog shows, in order.
                    Dim files As ListView = AllControls(AllControls(dlg).OfType(Of GongSolutions.Shell.ShellView)().First()).OfType(Of ListView)().First()
                    listed = files.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                    ' Typing the name and pressing Open makes the choice; the button is found by
                    ' its caption, mnemonic ampersand included.
                    AllControls(dlg).OfType(Of GongSolutions.Shell.FileNameComboBox)().First().Text = "b.jpg"
                    AllControls(dlg).OfType(Of Button)().First(Function(b) b.Text = "&Open").PerformClick()
                Finally
                    ' Hiding a modal form ends its ShowDialog, so FileOpenWithPreview returns even
                    ' if a lookup above throws.
                    If dlg.Visible Then dlg.Hide()
                End Try
            End Sub
        user.Start()
        ' Blocks in the modal dialog until the timer ends it, which is why the timer is started
        ' before this call.
        Dim chosen As String() = New ClsShellRelateds().FileOpenWithPreview(dir, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, "")
        user.Dispose()
        ' The folder is removed before the asserts, so a failing assert leaves nothing behind.
        IO.Directory.Delete(dir, True)

        ' The subfolder comes first and the text file is left out; the chosen file comes back as a
        ' full path in a one-element array.
        Assert.Equal({"sub", "a.png", "b.jpg"}, listed)
        Assert.Equal({IO.Path.Combine(dir, "b.jpg")}, chosen)
    End Sub

    <Fact>
    Public Sub OpenPanel_OpensAFileOfItsFolderTypedByName_ThatTheFilterHides()
        Dim dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "tnx-open-" & Guid.NewGuid().ToString("N"))).FullName
        Using bmp As New Bitmap(8, 8)
            bmp.Save(IO.Path.Combine(dir, "b.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        Dim opened As String() = Nothing
        ' The panel sits on a shown form so that its controls exist when the test drives them.
        Using host As New Form(), panel As New CtlPreviewDialog()
            host.Controls.Add(panel) : host.Show()
            panel.CurrentFolder = dir
            ' Only PNG files are listed, so b.jpg is hidden, yet typing its name must still open
            ' it.
            panel.SetFileFilter("PNG|*.png")
            ' OpenFiles hands over the paths the panel opens, and the test keeps them for the
            ' assert.
            AddHandler panel.OpenFiles, Sub(files) opened = files
            Find(Of Control)(panel, "fileNameCombo").Text = "b.jpg"
            Find(Of Button)(panel, "openButton").PerformClick()
        End Using
        IO.Directory.Delete(dir, True)

        Assert.Equal({IO.Path.Combine(dir, "b.jpg")}, opened)
    End Sub

    <Fact>
    Public Sub CombinedPicker_DropDownEntryDecidesTheStyle()
        Using picker As New CtlCombinedPicker()
            Dim fore As New Cls2010Styles(True), back As New Cls2010Styles(True)
            ' Fore and back are two separate new styles, so Assert.Same can tell which one the
            ' picker raises.
            picker.InitForeBackStyles(fore, back, True)
            AddHandler picker.SelectedStyleChanged, AddressOf StyleChanged
            Dim entries As Telerik.WinControls.UI.RadDropDownList = AllControls(picker).OfType(Of Telerik.WinControls.UI.RadDropDownList)().First()

            ' Entry 2 raises a style set to transparent, while entry 4 raises the very back object
            ' given to InitForeBackStyles, as Assert.Same checks reference identity.
            entries.SelectedIndex = 2
            Assert.Equal(PosStyleType.PosStyleType_Transparent, raisedStyle.PosStyleType_SelectedStyle)
            entries.SelectedIndex = 4
            Assert.Same(back, raisedStyle)
        End Using
    End Sub

    ''' <summary>
    ''' Takes the style ByRef, as the SelectedStyleChanged handler does, and records it for the
    ''' asserts.
    ''' </summary>
    Private Sub StyleChanged(ByRef l_NewStyle As Cls2010Styles)
        raisedStyle = l_NewStyle
    End Sub
End Class
