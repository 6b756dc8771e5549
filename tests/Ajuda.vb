''' <summary>
''' What the tests share: Form1 made and shown as the program's start makes it.
''' </summary>
Friend Module Ajuda

    Function abrir() As Form1
        Dim app As New My.MyApplication
        Dim oculto As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        GetType(My.MyApplication).GetMethod("OnCreateMainForm", oculto).Invoke(app, Nothing)
        Dim f As Form1 = GetType(My.MyApplication).GetProperty("MainForm", oculto).GetValue(app)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

End Module
