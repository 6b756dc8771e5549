<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ArquivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrairSlideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrairTodosOsSlidesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CriarSLBDestaPastaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportarComoDXFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.tamanho = New System.Windows.Forms.ToolStripStatusLabel()
        Me.arquivo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.redesenha = New System.Windows.Forms.Button()
        Me.zmais = New System.Windows.Forms.Button()
        Me.zmenos = New System.Windows.Forms.Button()
        Me.corfundo = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArquivoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(609, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ArquivoToolStripMenuItem
        '
        Me.ArquivoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExtrairSlideToolStripMenuItem, Me.ExtrairTodosOsSlidesToolStripMenuItem, Me.ToolStripSeparator1, Me.CriarSLBDestaPastaToolStripMenuItem, Me.ToolStripSeparator2, Me.ExportarComoDXFToolStripMenuItem, Me.ToolStripSeparator3, Me.SairToolStripMenuItem})
        Me.ArquivoToolStripMenuItem.Name = "ArquivoToolStripMenuItem"
        Me.ArquivoToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ArquivoToolStripMenuItem.Text = "Arquivo"
        '
        'ExtrairSlideToolStripMenuItem
        '
        Me.ExtrairSlideToolStripMenuItem.Name = "ExtrairSlideToolStripMenuItem"
        Me.ExtrairSlideToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ExtrairSlideToolStripMenuItem.Text = "Extrair Slide"
        '
        'ExtrairTodosOsSlidesToolStripMenuItem
        '
        Me.ExtrairTodosOsSlidesToolStripMenuItem.Name = "ExtrairTodosOsSlidesToolStripMenuItem"
        Me.ExtrairTodosOsSlidesToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ExtrairTodosOsSlidesToolStripMenuItem.Text = "Extrair Todos os Slides"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(197, 6)
        '
        'CriarSLBDestaPastaToolStripMenuItem
        '
        Me.CriarSLBDestaPastaToolStripMenuItem.Name = "CriarSLBDestaPastaToolStripMenuItem"
        Me.CriarSLBDestaPastaToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.CriarSLBDestaPastaToolStripMenuItem.Text = "Criar SLB desta pasta"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(197, 6)
        '
        'ExportarComoDXFToolStripMenuItem
        '
        Me.ExportarComoDXFToolStripMenuItem.Name = "ExportarComoDXFToolStripMenuItem"
        Me.ExportarComoDXFToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ExportarComoDXFToolStripMenuItem.Text = "Exportar como DXF"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(197, 6)
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.tamanho, Me.arquivo})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 461)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(609, 24)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 18)
        '
        'tamanho
        '
        Me.tamanho.Name = "tamanho"
        Me.tamanho.Size = New System.Drawing.Size(55, 19)
        Me.tamanho.Text = "tamanho"
        '
        'arquivo
        '
        Me.arquivo.Name = "arquivo"
        Me.arquivo.Size = New System.Drawing.Size(48, 19)
        Me.arquivo.Text = "arquivo"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "slbsel.png")
        Me.ImageList1.Images.SetKeyName(6, "sldsel.png")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.redesenha)
        Me.SplitContainer1.Panel1.Controls.Add(Me.zmais)
        Me.SplitContainer1.Panel1.Controls.Add(Me.zmenos)
        Me.SplitContainer1.Panel1.Controls.Add(Me.corfundo)
        Me.SplitContainer1.Panel1MinSize = 26
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(609, 437)
        Me.SplitContainer1.SplitterDistance = 26
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 2
        '
        'redesenha
        '
        Me.redesenha.Dock = System.Windows.Forms.DockStyle.Right
        Me.redesenha.Image = My.Resources.Resources.redesenha
        Me.redesenha.Location = New System.Drawing.Point(505, 0)
        Me.redesenha.Name = "redesenha"
        Me.redesenha.Size = New System.Drawing.Size(26, 26)
        Me.redesenha.TabIndex = 3
        Me.redesenha.UseVisualStyleBackColor = True
        '
        'zmais
        '
        Me.zmais.Dock = System.Windows.Forms.DockStyle.Right
        Me.zmais.Image = My.Resources.Resources.zmais
        Me.zmais.Location = New System.Drawing.Point(531, 0)
        Me.zmais.Name = "zmais"
        Me.zmais.Size = New System.Drawing.Size(26, 26)
        Me.zmais.TabIndex = 2
        Me.zmais.UseVisualStyleBackColor = True
        '
        'zmenos
        '
        Me.zmenos.Dock = System.Windows.Forms.DockStyle.Right
        Me.zmenos.Image = My.Resources.Resources.zmenos
        Me.zmenos.Location = New System.Drawing.Point(557, 0)
        Me.zmenos.Name = "zmenos"
        Me.zmenos.Size = New System.Drawing.Size(26, 26)
        Me.zmenos.TabIndex = 1
        Me.zmenos.UseVisualStyleBackColor = True
        '
        'corfundo
        '
        Me.corfundo.BackColor = System.Drawing.Color.Black
        Me.corfundo.Dock = System.Windows.Forms.DockStyle.Right
        Me.corfundo.Location = New System.Drawing.Point(583, 0)
        Me.corfundo.Name = "corfundo"
        Me.corfundo.Size = New System.Drawing.Size(26, 26)
        Me.corfundo.TabIndex = 0
        Me.corfundo.UseVisualStyleBackColor = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.AccessibleRole = System.Windows.Forms.AccessibleRole.ScrollBar
        Me.SplitContainer2.Panel2.AutoScroll = True
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.Black
        Me.SplitContainer2.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer2.Size = New System.Drawing.Size(609, 406)
        Me.SplitContainer2.SplitterDistance = 176
        Me.SplitContainer2.TabIndex = 3
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.ItemHeight = 24
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(176, 406)
        Me.TreeView1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(344, 325)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(609, 485)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "SlideViewer2"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tamanho As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents arquivo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ArquivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrairSlideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrairTodosOsSlidesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CriarSLBDestaPastaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportarComoDXFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents corfundo As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents zmenos As System.Windows.Forms.Button
    Friend WithEvents zmais As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents redesenha As System.Windows.Forms.Button

End Class
