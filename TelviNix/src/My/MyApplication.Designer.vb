Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The program's start: the application settings first (file filters, the session's history
        ''' folder), the data folder the images pass through, then the main window.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            InitApp()
            IO.Directory.CreateDirectory(AppDataRoot)
            Me.MainForm = New FrmMain
        End Sub

    End Class

End Namespace
