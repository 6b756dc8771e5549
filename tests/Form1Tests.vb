Public Class Form1Tests

    <Fact>
    Public Sub Inicia()
        Using f As Form1 = abrir()
            Assert.Equal("SlideViewer2", f.Text)
            Assert.Equal(IO.Directory.GetLogicalDrives().Length, f.TreeView1.Nodes.Count)
            Assert.Same(f.TreeView1.Nodes(0), f.TreeView1.SelectedNode)
            Assert.Equal(f.TreeView1.Nodes(0).Text, f.arquivo.Text)
            Assert.Equal(7, f.ImageList1.Images.Count)
        End Using
    End Sub

End Class
