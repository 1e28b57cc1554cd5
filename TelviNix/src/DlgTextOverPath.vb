''' <summary>
''' Keeps a floating text box in step with the hooked imager control: the dialog is shown and
''' focused only when the active object is a selected text-over-path object, and hidden otherwise.
''' Each edit is passed back to the control as a preview. The first hook places the dialog at the
''' control's screen origin, and releasing unhooks it and hides it.
''' </summary>
Public Class DlgTextOverPath

    Private WithEvents l_ActivePPPImgCtlPtr As CtlPPPImager


    Public Function HookToPPPImg(ByRef l_PPPImageControl As CtlPPPImager) As Boolean
        l_ActivePPPImgCtlPtr = l_PPPImageControl



        If Not l_ActivePPPImgCtlPtr Is Nothing Then
            ' FormLoaded stays true after the first hook, so later hooks keep the dialog's current
            ' position.
            If Not FormLoaded Then
                Location = l_ActivePPPImgCtlPtr.PointToScreen(System.Drawing.Point.Empty)
            End If

            EditPathText()

            FormLoaded = True
        End If






    End Function

    Public Function ReleasePPPImg()
        l_ActivePPPImgCtlPtr = Nothing
        Hide()
    End Function
    Private Sub l_ActivePPPImgCtlPtr_ActiveObjectChanged() Handles l_ActivePPPImgCtlPtr.ActiveObjectChanged
        EditPathText()
    End Sub


    ''' <summary>
    ''' Selection changes are re-checked because the Selected flag is part of the show condition.
    ''' </summary>
    Private Sub l_ActivePPPImgCtlPtr_SelectedObjectsCountChanged(ByVal CurSelectedObjectCount As Integer) Handles l_ActivePPPImgCtlPtr.SelectedObjectsCountChanged
        EditPathText()
    End Sub


    Private Sub EditPathText()
        If l_ActivePPPImgCtlPtr.ActiveVObjRef IsNot Nothing Then
            If l_ActivePPPImgCtlPtr.ActiveVObjRef.ObjectType = SelectionObjectType.type_TextOverPath And _
               l_ActivePPPImgCtlPtr.ActiveVObjRef.Selected = True Then
                ' The handler is detached while the object's text is loaded, so this assignment
                ' does not send a preview back to the control.
                RemoveHandler TxtPathText.TextChanged, AddressOf TxtPathText_TextChanged
                TxtPathText.Text = l_ActivePPPImgCtlPtr.ActiveVObjRef.TextPath
                AddHandler TxtPathText.TextChanged, AddressOf TxtPathText_TextChanged

                Show()
                TxtPathText.Focus()
            Else
                Hide()
            End If
        Else
            Hide()
        End If
    End Sub

    Private Sub TxtPathText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        l_ActivePPPImgCtlPtr.PreviewTextOverPathChange(TxtPathText.Text)

    End Sub

    ''' <summary>
    ''' This flag is set only by HookToPPPImg, and ReleasePPPImg never clears it.
    ''' </summary>
    Dim FormLoaded As Boolean = False


End Class
