''' <summary>
''' Raises WinMsgProc with each window message by reference before default PictureBox handling, so
''' handlers may alter it.
''' </summary>
Public Class CtlPosPictureBox
    Inherits System.Windows.Forms.PictureBox

    Public Event WinMsgProc(ByRef m As Message)
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        RaiseEvent WinMsgProc(m)
        MyBase.WndProc(m)
    End Sub

End Class
