''' <summary>
''' Each job of Form1, run as its user runs it, on slides written into a temporary folder.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test runs on a new instance, so each gets its own empty folder with a random name;
    ''' Dispose deletes it with everything the test wrote.
    ''' </summary>
    Private ReadOnly pasta As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' Initialisers run in order, so the folder exists before the form is made through the
    ''' application's own main-form step and shown with the drive tree filled.
    ''' </summary>
    Private ReadOnly f As Form1 = abrir()
    ' A red line across a 40 x 30 slide, 10 above its foot; slides of 40 x 30 and 60 x 30 with a
    ' green and a blue line.
    Private ReadOnly vermelha As Byte() = slide(40, 30, {1, 255}, palavras(0, 10, 39, 10))
    ''' <summary>
    ''' Colour record 1 draws red and 3 draws green, as the pixel and DXF checks below expect.
    ''' </summary>
    Private ReadOnly verde As Byte() = slide(40, 30, {3, 255}, palavras(0, 5, 39, 5))
    ''' <summary>
    ''' Wider than the others, so a drawn image of 60 x 30 shows this slide and no other was picked.
    ''' </summary>
    Private ReadOnly azul As Byte() = slide(60, 30, {5, 255}, palavras(0, 20, 59, 20))

    ''' <summary>
    ''' The form goes first, then the folder and every file in it is deleted recursively.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        IO.Directory.Delete(pasta, True)
    End Sub

    ''' <summary>
    ''' Reads the bitmap the form drew, not the screen; x and y count from the image's top-left
    ''' corner.
    ''' </summary>
    Private Function cor(ByVal x As Integer, ByVal y As Integer) As Color
        Return CType(f.PictureBox1.Image, Bitmap).GetPixel(x, y)
    End Function

    ' Writes a.sld, lib.slb (um, dois) and a subfolder, and expands the folder in the tree.
    Private Function preparar() As TreeNode
        ' Everything is written before the tree is expanded, so the nodes list these entries.
        IO.Directory.CreateDirectory(IO.Path.Combine(pasta, "sub"))
        IO.File.WriteAllBytes(IO.Path.Combine(pasta, "a.sld"), vermelha)
        IO.File.WriteAllBytes(IO.Path.Combine(pasta, "lib.slb"), biblioteca({"um", "dois"}, verde, azul))
        Return no(f, pasta)
    End Function

    ' Exports the slide selected in the tree as DXF and returns its lines.
    Private Function exportar() As String()
        Dim destino As String = IO.Path.Combine(pasta, "s.dxf")
        ' The save dialog gets destino in its name box and is accepted, so the export writes the
        ' file read next.
        responder(AddressOf f.ExportarComoDXFToolStripMenuItem.PerformClick, destino)
        Return IO.File.ReadAllLines(destino)
    End Function

    Private Function linha(ByVal cor As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer) As String()
        ' A DXF LINE as group code and value pairs: 8 is the layer, 62 the colour, 10/20 the start
        ' and 11/21 the end; the layer name is the colour number.
        Return {"0", "LINE", "8", cor, "62", cor, "10", x1, "20", y1, "11", x2, "21", y2}
    End Function

    <Fact>
    Public Sub Inicia()
        Assert.Equal("SlideViewer2", f.Text)
        ' One root node per logical drive, with the first one selected and its text in the file
        ' label.
        Assert.Equal(IO.Directory.GetLogicalDrives().Length, f.TreeView1.Nodes.Count)
        Assert.Same(f.TreeView1.Nodes(0), f.TreeView1.SelectedNode)
        Assert.Equal(f.TreeView1.Nodes(0).Text, f.arquivo.Text)
        Assert.Equal(7, f.ImageList1.Images.Count)
    End Sub

    <Fact>
    Public Sub NavegaPelasPastas()
        Dim n As TreeNode = preparar()
        ' The folder comes first, and the library is listed before the slide although it sorts
        ' after it.
        Assert.Equal({"sub", "lib.slb", "a.sld"}, textos(n))
        ' Icons 1, 3 and 4 mark a folder, a library and a slide.
        Assert.Equal({1, 3, 4}, n.Nodes.Cast(Of TreeNode).Select(Function(c) c.ImageIndex))
    End Sub

    <Fact>
    Public Sub DesenhaArquivoDeSlide()
        Dim n As TreeNode = filho(preparar(), "a.sld")
        f.TreeView1.SelectedNode = n
        Assert.Equal(New Size(40, 30), f.PictureBox1.Image.Size)
        ' The line lies 10 above the foot of a 30-high slide, so it falls on row 30 - 10 = 20; y
        ' is flipped when drawing.
        Assert.Equal(Color.FromArgb(255, 0, 0), cor(20, 20))
        Assert.Equal("(40 x 30)", f.tamanho.Text)
        Assert.Equal(n.FullPath, f.arquivo.Text)
    End Sub

    <Fact>
    Public Sub AbreBiblioteca()
        Dim n As TreeNode = filho(preparar(), "lib.slb")
        n.Expand()
        ' Entries keep their order in the library, and the size label shows the count, then the
        ' resource text.
        Assert.Equal({"um", "dois"}, textos(n))
        Assert.Equal("2" & My.Resources.slides, f.tamanho.Text)
    End Sub

    <Fact>
    Public Sub DesenhaSlideDaBiblioteca()
        Dim n As TreeNode = filho(preparar(), "lib.slb")
        n.Expand()
        ' Another file is loaded between the expansion and the slide's selection.
        f.TreeView1.SelectedNode = filho(n.Parent, "a.sld")
        ' The selection runs inside responder, so any message it raises is answered and cannot
        ' block the test.
        responder(Sub() f.TreeView1.SelectedNode = filho(n, "dois"))
        Assert.Equal(New Size(60, 30), f.PictureBox1.Image.Size)
        ' y 20 from the foot is row 30 - 20 = 10, and x 30 is inside 0..59.
        Assert.Equal(Color.FromArgb(0, 0, 255), cor(30, 10))
    End Sub

    <Fact>
    Public Sub AmpliaReduzERedesenha()
        f.TreeView1.SelectedNode = filho(preparar(), "a.sld")
        f.zmais.PerformClick()
        ' One zoom-in doubles 40 x 30 to 80 x 60, and the line's row doubles too, from 20 to 40.
        Assert.Equal(New Size(80, 60), f.PictureBox1.Image.Size)
        Assert.Equal(Color.FromArgb(255, 0, 0), cor(40, 40))
        f.zmenos.PerformClick()
        f.zmenos.PerformClick()
        ' Two zoom-outs halve twice, 80 to 40 to 20, so each step halves.
        Assert.Equal(New Size(20, 15), f.PictureBox1.Image.Size)
        f.PictureBox1.Image = Nothing
        f.redesenha.PerformClick()
        ' Redrawing keeps the current zoom and does not go back to the slide's own 40 x 30.
        Assert.Equal(New Size(20, 15), f.PictureBox1.Image.Size)
    End Sub

    <Fact>
    Public Sub EscolheCorDeFundo()
        f.TreeView1.SelectedNode = filho(preparar(), "a.sld")
        f.ColorDialog1.Color = Color.Yellow
        responder(AddressOf f.corfundo.PerformClick)
        ' Compared as ARGB because Color equality also weighs the name, and the colour read back
        ' is not the named Yellow.
        Assert.Equal(Color.Yellow.ToArgb(), f.corfundo.BackColor.ToArgb())
        Assert.Equal(Color.Yellow.ToArgb(), f.PictureBox1.BackColor.ToArgb())
    End Sub

    <Fact>
    Public Sub ExtraiSlide()
        ' Written before the tree is built, so this library shows beside lib.slb.
        IO.File.WriteAllBytes(IO.Path.Combine(pasta, "outra.slb"), biblioteca({"x"}, vermelha))
        Dim n As TreeNode = filho(preparar(), "lib.slb")
        n.Expand()
        f.TreeView1.SelectedNode = filho(n, "dois")
        ' Another library is expanded while the slide stays selected.
        filho(n.Parent, "outra.slb").Expand()
        Dim destino As String = IO.Path.Combine(pasta, "extraido.sld")
        Dim msgs = responder(AddressOf f.ExtrairSlideToolStripMenuItem.PerformClick, destino)
        ' The extracted file must match the stored slide byte for byte, and it must come from
        ' lib.slb even though outra.slb was expanded last.
        Assert.Equal(azul, IO.File.ReadAllBytes(destino))
        Assert.Equal({destino & vbCrLf & My.Resources.sldsalvo}, msgs)
    End Sub

    <Fact>
    Public Sub ExtraiTodosOsSlides()
        Dim n As TreeNode = filho(preparar(), "lib.slb")
        n.Expand()
        f.TreeView1.SelectedNode = filho(n.Parent, "a.sld")
        f.TreeView1.SelectedNode = n
        ' A preset path is kept when responder accepts the folder dialog; sub is empty, so exactly
        ' two files must appear.
        f.FolderBrowserDialog1.SelectedPath = IO.Path.Combine(pasta, "sub")
        Dim msgs = responder(AddressOf f.ExtrairTodosOsSlidesToolStripMenuItem.PerformClick)
        Assert.Equal(verde, IO.File.ReadAllBytes(IO.Path.Combine(pasta, "sub", "um.sld")))
        Assert.Equal(azul, IO.File.ReadAllBytes(IO.Path.Combine(pasta, "sub", "dois.sld")))
        Assert.Equal(2, IO.Directory.GetFiles(IO.Path.Combine(pasta, "sub")).Length)
        ' One message for the whole job, not one for each slide.
        Assert.Single(msgs)
    End Sub

    <Fact>
    Public Sub CriaBibliotecaDaPasta()
        Dim n As TreeNode = preparar()
        ' A name longer than a library entry holds.
        Dim longo As String = New String("b"c, 40)
        ' Entry names hold 32 bytes, so this name must come back cut to its first 32 characters.
        IO.File.WriteAllBytes(IO.Path.Combine(pasta, longo & ".sld"), azul)
        ' A slide of the library is on view; it is drawn again after the copy.
        Dim antes As TreeNode = filho(n, "lib.slb")
        antes.Expand()
        f.TreeView1.SelectedNode = filho(antes, "um")
        f.TreeView1.SelectedNode = n
        Dim msgs = responder(AddressOf f.CriarSLBDestaPastaToolStripMenuItem.PerformClick, IO.Path.Combine(pasta, "nova.slb"))
        ' Only the .sld files go in, without their extension; lib.slb is left out.
        Assert.Equal({My.Resources.criaslb}, msgs)
        ' The library signature begins with "A".
        Assert.Equal(CByte(65), IO.File.ReadAllBytes(IO.Path.Combine(pasta, "nova.slb"))(0))
        Dim nova As TreeNode = filho(n, "nova.slb")
        nova.Expand()
        ' Sorted first because only the set of names is checked, not their order.
        Assert.Equal({"a", longo.Substring(0, 32)}, textos(nova).OrderBy(Function(t) t))
        f.TreeView1.SelectedNode = filho(nova, longo.Substring(0, 32))
        Assert.Equal(New Size(60, 30), f.PictureBox1.Image.Size)
        Assert.Equal(Color.FromArgb(0, 0, 255), cor(30, 10))
    End Sub

    <Fact>
    Public Sub ExportaDXF()
        Dim n As TreeNode = preparar()
        f.TreeView1.SelectedNode = filho(n, "a.sld")
        filho(n, "lib.slb").Expand()
        ' The slide's y is written unchanged, 10 from the foot, and the library expanded
        ' afterwards does not change what is exported.
        Assert.Equal({"0", "SECTION", "2", "ENTITIES"}.Concat(linha(1, 0, 10, 39, 10)).Concat({"0", "ENDSEC", "0", "EOF"}), exportar())
    End Sub

    <Fact>
    Public Sub Sai()
        f.SairToolStripMenuItem.PerformClick()
        ' Closing a form that was shown without a dialog disposes it.
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub AvisaEscolhaErradaNoMenu()
        Dim n As TreeNode = preparar()
        Dim avisos = Function(escolhido As TreeNode, item As ToolStripMenuItem)
                         f.TreeView1.SelectedNode = escolhido
                         ' Single fails unless the wrong choice raises exactly one message.
                         Return responder(AddressOf item.PerformClick).Single()
                     End Function
        Assert.Equal(My.Resources.selecionesld, avisos(filho(n, "lib.slb"), f.ExtrairSlideToolStripMenuItem))
        Assert.Equal(My.Resources.selecioneslb, avisos(n, f.ExtrairSlideToolStripMenuItem))
        Assert.Equal(My.Resources.selecioneslb, avisos(filho(n, "a.sld"), f.ExtrairTodosOsSlidesToolStripMenuItem))
        Assert.Equal(My.Resources.selecionepasta, avisos(filho(n, "a.sld"), f.CriarSLBDestaPastaToolStripMenuItem))
        ' An empty folder gives the two-line warning, joined with CRLF.
        Assert.Equal(My.Resources.criaslbcontenha & vbCrLf & My.Resources.criaslbcontenhafim, avisos(filho(n, "sub"), f.CriarSLBDestaPastaToolStripMenuItem))
        Assert.Equal(My.Resources.selecionesldslb, avisos(n, f.ExportarComoDXFToolStripMenuItem))
    End Sub

    <Fact>
    Public Sub AvisaSlideAntigoEArquivoInexistente()
        Dim antigo As Byte() = slide(40, 30)
        ' A slide with no records, with only its format byte set to 1.
        antigo(18) = 1
        IO.File.WriteAllBytes(IO.Path.Combine(pasta, "antigo.sld"), antigo)
        Dim n As TreeNode = preparar()
        ' The node stays in the tree, so selecting it must report the missing file.
        IO.File.Delete(IO.Path.Combine(pasta, "a.sld"))
        Assert.Equal({My.Resources.slideantigo}, responder(Sub() f.TreeView1.SelectedNode = filho(n, "antigo.sld")))
        Assert.Equal({My.Resources.arqinexist}, responder(Sub() f.TreeView1.SelectedNode = filho(n, "a.sld")))
    End Sub

    <Fact>
    Public Sub DeslocamentosTemSinal()
        ' A red vector, then in green an offset vector (+5, +5, -5, -5) and a common endpoint (-20, 0).
        IO.File.WriteAllBytes(IO.Path.Combine(pasta, "d.sld"), slide(120, 120, {1, 255}, palavras(50, 0, 50, 100), {3, 255}, {5, 251, 5, 251, 251}, {236, 254, 0}))
        f.TreeView1.SelectedNode = filho(no(f, pasta), "d.sld")
        ' The common-endpoint line runs from (55,5) to (35,5); y = 5 is row 120 - 5 = 115, and x =
        ' 45 lies on it.
        Assert.Equal(Color.FromArgb(0, 255, 0), cor(45, 115))
        ' Bytes 251 and 236 count as -5 and -20: the offset moves (50,0)-(50,100) to
        ' (55,5)-(45,95), and the endpoint is (55 - 20, 5) = (35,5). Skip(4) drops the section
        ' header, and Take(42) keeps the three 14-line entries.
        Assert.Equal(linha(1, 50, 0, 50, 100).Concat(linha(3, 55, 5, 45, 95)).Concat(linha(3, 55, 5, 35, 5)), exportar().Skip(4).Take(42))
    End Sub

    <Fact>
    Public Sub ContornoDoPreenchimentoMantemOY()
        ' A fill: its count (the points + 1), the points (10,10), (110,10), (60,80), then a closing record.
        IO.File.WriteAllBytes(IO.Path.Combine(pasta, "p.sld"), slide(120, 90, {0, 253, 4, 0, 0, 0}, {0, 253, 10, 0, 10, 0}, {0, 253, 110, 0, 10, 0}, {0, 253, 60, 0, 80, 0}, {0, 253, 0, 0, 0, 0}))
        f.TreeView1.SelectedNode = filho(no(f, pasta), "p.sld")
        ' The outline closes back at the first point, keeps the slide's y, and uses colour and
        ' layer 0, since no colour record comes first.
        Assert.Equal(linha(0, 10, 10, 110, 10).Concat(linha(0, 110, 10, 60, 80)).Concat(linha(0, 60, 80, 10, 10)), exportar().Skip(4).Take(42))
    End Sub

    <Fact>
    Public Sub FimDeCadaSlideDaBiblioteca()
        ' Headers whose bytes, read as records, lead past the slide's end or into its records.
        Dim slides()() As Byte = {slide(500, 700, {1, 255}, palavras(0, 0, 499, 699)),
                                  slide(1000, 700, {1, 255}, palavras(0, 0, 999, 699)),
                                  slide(100, 100, palavras(10, 10, 90, 90), {5, 251, 5, 252, 251})}
        ' The third slide has a 252 among its offset bytes, which is not the end record.
        IO.File.WriteAllBytes(IO.Path.Combine(pasta, "lib.slb"), biblioteca({"um", "dois", "tres"}, slides))
        Dim n As TreeNode = filho(no(f, pasta), "lib.slb")
        n.Expand()
        f.TreeView1.SelectedNode = n
        f.FolderBrowserDialog1.SelectedPath = pasta
        responder(AddressOf f.ExtrairTodosOsSlidesToolStripMenuItem.PerformClick)
        ' Every extracted file must equal its slide exactly, neither longer nor shorter, whatever
        ' its header bytes would give if read as records.
        Assert.Equal(slides, {"um", "dois", "tres"}.Select(Function(nome) IO.File.ReadAllBytes(IO.Path.Combine(pasta, nome & ".sld"))))
    End Sub

End Class
