Namespace My
    ''' <summary>
    ''' The application framework: it starts the program with FrmMain as its main window.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.FlashDownloader.FrmMain
        End Sub
    End Class
End Namespace
