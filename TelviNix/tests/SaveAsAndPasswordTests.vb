''' <summary>
''' Save As through the save dialog's file name box, and a project password set from the File menu.
''' </summary>
Public Class SaveAsAndPasswordTests

    <Fact>
    Public Sub SaveAs_APlainName_WritesThePngInsideTheChosenFolder()
        ' The output folder sits under the module's per-run temporary Dir.
        Dim Folder As String = IO.Path.Combine(Dir, "flat out")
        IO.Directory.CreateDirectory(Folder)
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "30 x 20")
            ClickAnswering(Main, "MnuSaveAs", Sub(Dlg)
                                                  Dim Types = Find(Of ComboBox)(Dlg, "filterCombo")
                                                  ' The PNG type is picked by its text in the list.
                                                  ' The assert below then demands that exactly one
                                                  ' file, x.png, appears in the folder.
                                                  Types.SelectedItem = Types.Items.Cast(Of Object)().First(Function(T) T.ToString().Contains("PNG"))
                                                  ChooseFile(Dlg, IO.Path.Combine(Folder, "x.png"))
                                              End Sub)
            Assert.Equal({"x.png"}, IO.Directory.GetFiles(Folder).Select(AddressOf IO.Path.GetFileName))
            Using Saved As New Bitmap(IO.Path.Combine(Folder, "x.png"))
                Assert.Equal(New Size(30, 20), Saved.Size)
            End Using

            ' A new image has no file yet: Save As opens in the folder of the last save, with no name.
            NewImage(Main, "30 x 20")
            Dim Proposed As String = ""
            ClickAnswering(Main, "MnuSaveAs", Sub(Dlg)
                                                  ' The folder and the name box are joined with "|",
                                                  ' so one assert checks both at once: the folder must
                                                  ' be Folder and the name must be empty.
                                                  Proposed = AllControls(Dlg).OfType(Of CtlPreviewDialog)().First().CurrentFolder & "|" & Find(Of Control)(Dlg, "fileNameCombo").Text
                                                  Press(Dlg, "Cancel")
                                              End Sub)
            Assert.Equal(Folder & "|", Proposed)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAs_AFullPathTyped_SavesThere()
        Dim Project As String = IO.Path.Combine(Dir, "typed", "full.fpos")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Project))
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "30 x 20")
            ClickAnswering(Main, "MnuSaveAs", Sub(Dlg)
                                                  ' Here the full path is typed into the name box and
                                                  ' Save is pressed. This differs from ChooseFile,
                                                  ' which sets the folder through CtlPreviewDialog for
                                                  ' a save dialog.
                                                  Find(Of Control)(Dlg, "fileNameCombo").Text = Project
                                                  Press(Dlg, "Save")
                                              End Sub)
            Assert.True(IO.File.Exists(Project))
            ' A cleared change flag shows the program counted this as a save of the image, not
            ' just a file written.
            Assert.False(Imager.ImageChangedSinceLastSave)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAs_AnIconPath_WritesAnIcon()
        Dim Path As String = IO.Path.Combine(Dir, "small.ico")
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "30 x 20")
            ' The save goes straight through the imager, and the path's .ico ending is the only
            ' format hint. Icon must then read the file back at 30 x 20.
            Imager.SaveImageToFile(Path)
            Using Saved As New Icon(Path)
                Assert.Equal(New Size(30, 20), Saved.Size)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ProjectPassword_FromTheFileMenu_IsAskedForOnOpening_AndOpensTheProject()
        Dim Project As String = IO.Path.Combine(Dir, "locked.fpos")
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "50 x 30")
            ' The password is set before Save As so that it is written into the project file. The
            ' file is then checked as text for the marker.
            ClickAnswering(Main, "MnuProjectPassword", Sub(Dlg) Enter(Dlg, "TxtPassword", "open sesame"))
            ClickAnswering(Main, "MnuSaveAs", Sub(Dlg) ChooseFile(Dlg, Project))
        End Using
        Assert.Contains("PasswordProtected<PPPFILE_VS>Yes", IO.File.ReadAllText(Project))

        ' The project dropped on the empty canvas of a new main window opens after the password.
        Using Main = ShowMain(Imager)
            ' FileDrop data holds the project's path and Copy is the chosen effect. The drop is
            ' raised on the new window's canvas, to which ShowMain has rebound Imager.
            Dim Drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, {Project}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
            Answering(Sub() Happen(Imager, "OnDragDrop", Drop),
                      Sub(Dlg) Enter(Dlg, "TxtPassword", "open sesame"))
            ' A width of 50 and a single layer row show that the protected project loaded into the
            ' new window.
            Assert.Equal(50, Frame(Imager).ImageRealWidth)
            Assert.Equal(1, LayerLines(Main))
        End Using
    End Sub

End Class
