''' <summary>
''' What the tests share: Form1 made and shown as the program's start makes it, a user's answers to
''' its modal windows, and the bytes of small slides and libraries.
''' </summary>
Friend Module Ajuda

    Private ReadOnly oculto As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic

    Function abrir() As Form1
        Dim app As New My.MyApplication
        GetType(My.MyApplication).GetMethod("OnCreateMainForm", oculto).Invoke(app, Nothing)
        Dim f As Form1 = GetType(My.MyApplication).GetProperty("MainForm", oculto).GetValue(app)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs acao while a timer answers each modal window as a user would: resposta goes into a file
    ''' dialog's name box, then the window is accepted. Returns the texts of the message boxes shown.
    ''' </summary>
    Function responder(ByVal acao As Action, Optional ByVal resposta As String = "") As List(Of String)
        Dim lidas As New List(Of String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each w As Form In Application.OpenForms
                                   If w.Modal Then
                                       ' Mono's message box keeps its text in this field.
                                       Dim campo = w.GetType().GetField("msgbox_text", oculto)
                                       If campo IsNot Nothing Then lidas.Add(campo.GetValue(w))
                                       If TypeOf w.ActiveControl Is ComboBox Then w.ActiveControl.Text = resposta
                                       Dim botao As IButtonControl = If(w.AcceptButton, TryCast(w.ActiveControl, IButtonControl))
                                       botao.PerformClick()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            acao()
        Finally
            t.Dispose()
        End Try
        Return lidas
    End Function

    ''' <summary>
    ''' Expands the tree from the drive down to pasta and returns pasta's node.
    ''' </summary>
    Function no(ByVal f As Form1, ByVal pasta As String) As TreeNode
        Dim n As TreeNode = f.TreeView1.Nodes.Cast(Of TreeNode).First(Function(c) c.Text = IO.Path.GetPathRoot(pasta))
        n.Expand()
        For Each parte In pasta.Substring(n.Text.Length).Split(IO.Path.DirectorySeparatorChar)
            n = filho(n, parte)
            n.Expand()
        Next
        Return n
    End Function

    Function filho(ByVal n As TreeNode, ByVal texto As String) As TreeNode
        Return n.Nodes.Cast(Of TreeNode).First(Function(c) c.Text = texto)
    End Function

    Function textos(ByVal n As TreeNode) As String()
        Return n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text).ToArray()
    End Function

    ''' <summary>
    ''' A slide file: the 31-byte header (byte 18 the format, 2 here; width at 19-20, height at
    ''' 21-22, their ratio times 10^7 at 23-26), the records given, then the end record (252).
    ''' </summary>
    Function slide(ByVal largura As Integer, ByVal altura As Integer, ByVal ParamArray registros()() As Byte) As Byte()
        Dim b(30) As Byte
        b(18) = 2
        b(19) = largura Mod 256 : b(20) = largura \ 256
        b(21) = altura Mod 256 : b(22) = altura \ 256
        BitConverter.GetBytes(CInt(largura / altura * 10000000)).CopyTo(b, 23)
        Return b.Concat(registros.SelectMany(Function(r) r)).Concat(New Byte() {0, 252}).ToArray()
    End Function

    ''' <summary>
    ''' A record of 16-bit little-endian words: a vector is x1, y1, x2, y2.
    ''' </summary>
    Function palavras(ByVal ParamArray v() As Integer) As Byte()
        Return v.SelectMany(Function(p) BitConverter.GetBytes(CShort(p))).ToArray()
    End Function

    ''' <summary>
    ''' A library: the 32-byte header, a 36-byte entry a slide (its name, then its offset
    ''' little-endian), an empty closing entry, then the slides one after another.
    ''' </summary>
    Function biblioteca(ByVal nomes() As String, ByVal ParamArray slides()() As Byte) As Byte()
        Dim b As New List(Of Byte)(New Byte(31) {})
        Dim inicio As Integer = 32 + 36 * (slides.Length + 1)
        For k = 0 To slides.Length - 1
            Dim entrada(35) As Byte
            Text.Encoding.ASCII.GetBytes(nomes(k)).CopyTo(entrada, 0)
            BitConverter.GetBytes(inicio).CopyTo(entrada, 32)
            b.AddRange(entrada)
            inicio += slides(k).Length
        Next
        b.AddRange(New Byte(35) {})
        b.AddRange(slides.SelectMany(Function(s) s))
        Return b.ToArray()
    End Function

End Module
