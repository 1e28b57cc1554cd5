' Handles the dialog's lifecycle: loading applies the skin and arms a timer whose tick sets up the
' texture selector from the shared texture path, and closing writes the selector's browse path
' back to that shared value and refreshes the active image view unless OK was clicked.
Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

    Private Sub DlgRasterActions1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Glbl_DlgRasterActions_TexturePath = CtlPopupTextureSelector1.CurrentBrowsePath
        If l_BtnOK_Clicked = False Then l_ActivePPPImageControlPoiner.RefreshView(False)
    End Sub


    Private Sub DlgRasterActions1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call ApplySkin(Me)
        ' Setup is deferred to the timer so it runs after Load finishes.
        TimerLoadSettings.Enabled = True
    End Sub

    Private Sub TimerLoadSettings_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLoadSettings.Tick
        ' Disabled first so the setup runs only once.
        TimerLoadSettings.Enabled = False
        Dim l_DefaultDir As String
        Try
            ' A bad path makes GetParentPath throw, so the directory falls back to empty.
            l_DefaultDir = FileIO.FileSystem.GetParentPath(Glbl_DlgRasterActions_TexturePath)
        Catch ex As Exception
            l_DefaultDir = ""
        End Try
        l_Texture = New Cls2010PatternTexture
        CtlPopupTextureSelector1.InitControl(l_Texture, Glbl_DlgRasterActions_TexturePath, l_DefaultDir, False, CtlPopupTextureSelector.PopupTextureSelector_DialogMode.ModeTexture)
    End Sub

    Private Sub DlgRasterActions1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlCombSilderParam1.RefreshControlLayout()
        CtlCombSilderParam2.RefreshControlLayout()
        CtlCombSilderParam3.RefreshControlLayout()
    End Sub
End Class
