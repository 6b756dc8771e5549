Namespace My

    Partial Friend Class MyApplication

        ' Makes Form1 the window that the compiler's Main starts.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication1.Form1
        End Sub
    End Class
End Namespace
