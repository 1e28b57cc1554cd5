' On each shell view selection change, previews the first selected file and hands the preview's
' info to the info control.
Imports System.Windows.Forms
Imports System
Imports GongSolutions.Shell
Imports IEvolutionv2


Public Class CtlTreeDialog

    Private Sub ShellView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShellView1.SelectionChanged
        RefreshThumbView()
    End Sub

    Public Sub RefreshThumbView()
        Dim obj As GongSolutions.Shell.ShellItem()

        'SHellItemの配列にシェルビューの選択項目の配列を取得

        obj = ShellView1.SelectedItems

        ' An empty selection keeps the previous preview and info shown.
        If obj.Length > 0 Then

            CtlPosThubmView1.PreviewFile(obj(0).FileSystemPath, Nothing, True)
            CtlPosThubmInfo1.SetInfo(CtlPosThubmView1.PrivewedImageInfo)

        End If

    End Sub
End Class
