''' <summary>
''' Browses drives in a tree that lists folders, .slb libraries and .sld slides only when a node is
''' expanded, and draws the chosen slide into PictureBox1. One file at a time is read whole into
''' ByteArray. ini and fim mark the current slide's bytes in it, and for a library lerslb fills inis
''' and fins with every slide's start and end. The extract and export menus reselect a slide to
''' reload those bounds before they use them. desenha and exportadxf walk the same record stream
''' from ini + 31 to fim: one draws with escala and a flipped Y axis, the other writes DXF lines.
''' Other menu actions build a library from a folder's slides or split a library into separate
''' files.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Whole contents of the last file read by lerarquivo. Every parser indexes into it, so ini,
    ''' fim, inis and fins refer to whichever file was read last.
    ''' </summary>
    Dim ByteArray() As Byte
    Dim nBytes As Long
    Dim nBytesRead As Long
    ''' <summary>
    ''' Index of the current slide's first byte in ByteArray; fim is where its record walk stops. A
    ''' fim of zero means no slide is chosen, which desenha and exportadxf treat as nothing to do.
    ''' </summary>
    Dim ini As Long
    Dim fim As Long
    ''' <summary>
    ''' Start offset and end-record index of each slide in the last library read by lerslb, indexed
    ''' by the number in a slide node's "slb(n)" tag.
    ''' </summary>
    Dim inis() As Long
    Dim fins() As Long
    ''' <summary>
    ''' Drawing scale: the zoom buttons halve or double it, and desenha multiplies slide coordinates
    ''' and size by it.
    ''' </summary>
    Dim escala As Double = 1
    ''' <summary>
    ''' Red, green and blue parts of the palette, one element per colour number starting at 1.
    ''' desenha reads element number - 1, so colour 1 uses element 0 of all three tables.
    ''' </summary>
    Dim vermelho() As Integer = {255, 255, 0, 0, 0, 255, 255, 128, 192, _
255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, _
255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, _
191, 223, 153, 178, 114, 133, 95, 111, 57, 66, 127, 191, 102, 153, 76, 114, 63, 95, 38, 57, 63, 159, 51, 127, 38, 95, 31, 79, 19, 47, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, _
63, 159, 51, 127, 38, 95, 31, 79, 19, 47, 127, 191, 102, 153, 76, 114, 63, 96, 38, 57, 191, 223, 153, 178, 114, 133, 95, 111, 57, 66, _
255, 204, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, _
255, 255, 204, 204, 153, 204, 127, 127, 76, 76, 51, 91, 132, 173, 214, 255}
    Dim verde() As Integer = {0, 255, 255, 255, 0, 0, 255, 128, 192, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 63, 159, 51, 127, 38, 95, 31, 79, 19, 47, 127, 191, 102, 153, 76, 114, 63, 95, 38, 57, _
191, 223, 153, 178, 114, 133, 95, 111, 57, 66, _
255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, _
255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, _
255, 204, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, _
191, 223, 153, 178, 114, 133, 95, 111, 57, 66, 127, 191, 102, 153, 76, 114, 63, 95, 38, 57, 63, 159, 51, 127, 38, 95, 31, 79, 19, 47, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 102, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 102, 0, 63, 0, 38, 51, 91, 132, 173, 214, 255}
    Dim azul() As Integer = {0, 0, 0, 255, 255, 255, 255, 128, 192, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, _
0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, _
0, 127, 0, 102, 0, 76, 0, 76, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, 0, 127, 0, 102, 0, 76, 0, 63, 0, 38, _
63, 159, 51, 127, 38, 95, 31, 79, 19, 47, 127, 153, 102, 153, 76, 114, 63, 95, 38, 57, 191, 223, 153, 178, 114, 133, 95, 111, 57, 66, _
255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, _
255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, 255, 255, 204, 204, 153, 153, 127, 127, 76, 76, _
255, 204, 204, 204, 153, 153, 127, 127, 76, 76, 191, 223, 153, 178, 114, 111, 95, 111, 57, 66, 127, 191, 102, 153, 76, 114, 63, 95, 38, 57, _
63, 159, 51, 127, 38, 127, 31, 79, 19, 47, 51, 91, 132, 173, 214, 255}


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim nodes() As String
        Dim driv As String
        Dim ns As TreeNode
        nodes = IO.Directory.GetLogicalDrives
        For Each driv In nodes
            ns = TreeView1.Nodes.Add(driv)
            ns.ImageIndex = 2
            ns.Tag = "dri"
            ' The empty child only makes the expand sign show; TreeView1_BeforeExpand replaces it
            ' with the real contents.
            ns.Nodes.Add("")
        Next

        ' Selecting the first drive runs TreeView1_BeforeSelect, which shows its path in arquivo;
        ' a drive tag loads nothing.
        TreeView1.SelectedNode = TreeView1.Nodes(0)

    End Sub

    ' The path of a node for IO: a drive's text ends in a separator, and FullPath adds
    ' TreeView1.PathSeparator after it, so the doubled separator is collapsed ("/\tmp" would be
    ' taken for a UNC path under Mono).
    Private Function caminho(ByVal node As TreeNode) As String
        Return node.FullPath.Replace(IO.Path.DirectorySeparatorChar & TreeView1.PathSeparator, IO.Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' Fills a folder or drive node with its subfolders, then .slb libraries, then .sld slides.
    ''' Folders and libraries get an empty child so they can be expanded; slides do not. The tags
    ''' set here pick the branch taken in TreeView1_BeforeExpand, TreeView1_BeforeSelect and the
    ''' menu handlers. Any error, such as a folder that cannot be listed, shows its text and stops,
    ''' keeping the nodes added so far.
    ''' </summary>
    Private Sub PegaNofilhos(ByVal node As TreeNode)
        Dim f, dirs() As String, x As Object
        Dim slds() As String, nos As TreeNode, slbs() As String
        On Error GoTo tratar
        dirs = IO.Directory.GetDirectories(caminho(node))
        For Each f In dirs
            ' The text after the last separator is the bare name, e.g. "C:\a\b" gives "b".
            x = f.LastIndexOf(IO.Path.DirectorySeparatorChar)
            nos = node.Nodes.Add(f.Substring(x + 1, f.Length - x - 1))
            nos.ImageIndex = 1
            nos.Tag = "dir"
            nos.Nodes.Add("")
        Next
        slbs = IO.Directory.GetFiles(caminho(node), "*.slb")
        For Each f In slbs
            x = f.LastIndexOf(IO.Path.DirectorySeparatorChar)
            nos = node.Nodes.Add(f.Substring(x + 1, f.Length - x - 1))
            nos.ImageIndex = 3
            nos.Tag = "slb"
            nos.Nodes.Add("")
        Next
        slds = IO.Directory.GetFiles(caminho(node), "*.sld")
        For Each f In slds
            x = f.LastIndexOf(IO.Path.DirectorySeparatorChar)
            nos = node.Nodes.Add(f.Substring(x + 1, f.Length - x - 1))
            nos.Tag = "sld"
            nos.ImageIndex = 4

        Next
        Exit Sub
tratar:
        MsgBox(Err.Description)
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Reads the whole file into ByteArray and sets ini to 0 and fim to the count of bytes read, so
    ''' a lone .sld is walked from its start. ByteArray gets one element more than the file, because
    ''' ReDim takes an upper bound. A missing file shows a message and returns False, leaving the
    ''' previous contents in place.
    ''' </summary>
    Private Function lerarquivo(ByVal arquivo As String) As Boolean
        If IO.File.Exists(arquivo) Then
            Dim f1 As New IO.FileInfo(arquivo)
            Dim f2 As IO.FileStream
            f2 = f1.OpenRead
            nBytes = f2.Length
            ReDim ByteArray(nBytes)
            nBytesRead = f2.Read(ByteArray, 0, nBytes)
            f2.Close()
            ini = 0
            fim = nBytesRead
            Return True
        Else
            MsgBox(My.Resources.arqinexist)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Parses a library: a 32-byte header, then a directory of 36-byte entries, each a 32-byte name
    ''' and a 4-byte little-endian start offset, ended by an entry whose first byte is zero. It adds
    ''' or reuses one child node per entry, then fills inis from the offsets and fins by walking
    ''' each slide's records. fim is set to 0, so no slide counts as current until a caller sets ini
    ''' and fim from these arrays.
    ''' </summary>
    Private Sub lerslb(ByVal node As Windows.Forms.TreeNode)
        Dim arquivo As String
        arquivo = caminho(node)
        If lerarquivo(arquivo) Then
            Dim c As TreeNode
            Dim nomeslide As Object
            Dim p As Object
            Dim n As Object
            Dim i As Object
            Dim na As Object
            Dim x As Object
            Dim n2
            fim = 0
            p = 32
            n = 0
            ' p is the start of an entry, beginning right after the header at 32. Zero bytes
            ' inside a name are skipped, so padding does not appear in the node text.
            While ByteArray(p) <> 0
                nomeslide = ""
                For i = p To p + 31
                    If ByteArray(i) Then
                        nomeslide = nomeslide & Chr(ByteArray(i))
                    End If
                Next
                ' A library read again on the selection of one of its slides keeps the nodes it has.
                If node.Nodes.Count > n Then c = node.Nodes(n) Else c = node.Nodes.Add(nomeslide)
                c.ImageIndex = 4
                ' The number in the tag is the index into inis and fins, read back in
                ' TreeView1_BeforeSelect.
                c.Tag = "slb(" & n & ")"
                p = p + 36
                n = n + 1
            End While
            tamanho.Text = n & My.Resources.slides
            ' With no entries n becomes -1, the arrays are empty and both loops below do nothing.
            n = n - 1
            ReDim inis(n)
            ReDim fins(n)
            For p = 0 To n
                ' Entry p's offset sits at 32 + p * 36 + 32, lowest byte first; e.g. bytes 16, 2,
                ' 0, 0 at 64 to 67 give 16 + 2 * 256 = 528 for slide 0.
                inis(p) = ByteArray(67 + p * 36) * 16777216.0 + _
                              ByteArray(66 + p * 36) * 65536.0 + _
                              ByteArray(65 + p * 36) * 256 + _
                              ByteArray(64 + p * 36)
            Next
            ' Finds each slide's end by stepping over records from its first record, 31 bytes after
            ' its start, until an end record (252), so fins(p) is the index of that end record, or
            ' nBytesRead if none is found.
            For p = 0 To n
                i = inis(p) + 31
                While i < nBytesRead
                    ' The second byte of each record picks its kind and length: 0 to 127 a full
                    ' vector of 8 bytes, 251 an offset vector of 5, 254 a short offset of 3, 255 a
                    ' colour of 2, 128 to 250 two bytes skipped. For 253, a fill, the count in the
                    ' next two bytes gives (count + 1) * 6, e.g. a count of 4 spans 30 bytes.
                    ' desenha and exportadxf use the same lengths.
                    n2 = ByteArray(i + 1)
                    Select Case n2
                        Case 252
                            Exit While
                        Case 128 To 250
                            na = 2
                        Case 0 To 127
                            na = 8
                        Case 251
                            na = 5
                        Case 253
                            x = ByteArray(i + 3) * 256 + ByteArray(i + 2)
                            na = (x + 1) * 6
                        Case 254
                            na = 3
                        Case 255
                            na = 2
                    End Select
                    i = i + na
                End While
                fins(p) = i
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes one DXF LINE entity as group code and value line pairs: layer (8) and colour number
    ''' (62) both take cor, then start point (10, 20) and end point (11, 21). Coordinates are
    ''' written as given, in slide units with Y upward.
    ''' </summary>
    Private Sub dxflinha(ByVal sw As IO.StreamWriter, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal h As Double, ByVal cor As Long)
        sw.WriteLine("0")
        sw.WriteLine("LINE")
        sw.WriteLine("8")
        sw.WriteLine(cor)
        sw.WriteLine("62")
        sw.WriteLine(cor)
        sw.WriteLine("10")
        sw.WriteLine(x1)
        sw.WriteLine("20")
        sw.WriteLine(y1)
        sw.WriteLine("11")
        sw.WriteLine(x2)
        sw.WriteLine("21")
        sw.WriteLine(y2)
    End Sub
    ''' <summary>
    ''' Writes the slide between ini and fim as a DXF file holding only an ENTITIES section of
    ''' lines, walking the records as desenha does but with unscaled slide coordinates. The
    ''' parameters hide the fields of the same names. A fim of 0 writes nothing, and a slide whose
    ''' byte 18 is 1 is refused. cor starts at 0, so lines before the first colour record get colour
    ''' 0. Errors show their text, and the Using block closes the writer.
    ''' </summary>
    Private Sub exportadxf(ByVal arq As String, ByVal ini As Long, ByVal fim As Long)
        Dim i As Object, j As Object, x1 As Object, x2 As Object, y1 As Object
        Dim y2 As Object, na As Object, cor As Long, altura As Object
        On Error GoTo tratar
        If fim = 0 Then Exit Sub
        If ByteArray(ini + 18) = 1 Then
            MsgBox("cancel")
            Exit Sub
        End If
        altura = ByteArray(ini + 21) + ByteArray(ini + 22) * 256
        Using sw As New IO.StreamWriter(arq)
            sw.WriteLine("0")
            sw.WriteLine("SECTION")
            sw.WriteLine("2")
            sw.WriteLine("ENTITIES")
            i = ini + 31
            ToolStripProgressBar1.Minimum = i
            ToolStripProgressBar1.Maximum = fim
            ToolStripProgressBar1.Value = i
            While i <= fim
                j = ByteArray(i)
                na = ByteArray(i + 1)
                Select Case na
                    Case 252
                        Exit While
                    Case 128 To 250
                        na = 2
                    Case 0 To 127
                        ' The record's second byte is the high byte of x1, so j = 16 and na = 1
                        ' give x1 = 272; the other three coordinates follow as low, high byte
                        ' pairs.
                        x1 = na * 256 + j
                        y1 = ByteArray(i + 3) * 256 + ByteArray(i + 2)
                        x2 = ByteArray(i + 5) * 256 + ByteArray(i + 4)
                        y2 = ByteArray(i + 7) * 256 + ByteArray(i + 6)
                        na = 8
                        dxflinha(sw, x1, y1, x2, y2, altura, cor)
                    Case 251
                        ' Offset records add signed bytes to the previous vector: 0 to 127 stand
                        ' for themselves and 128 to 255 for -128 to -1, e.g. a byte of 250 moves
                        ' the point by -6.
                        x1 = x1 + (j Xor 128) - 128
                        x2 = x2 + (ByteArray(i + 3) Xor 128) - 128
                        y1 = y1 + (ByteArray(i + 2) Xor 128) - 128
                        y2 = y2 + (ByteArray(i + 4) Xor 128) - 128
                        na = 5
                        dxflinha(sw, x1, y1, x2, y2, altura, cor)
                    Case 253
                        ' s gets tot - 1 points, read from 6-byte groups 1 to tot - 1 after the
                        ' record's first group. Each group holds X then Y as low, high byte pairs
                        ' at its offsets 2 to 5.
                        Dim tot, k As Object, s As Point()
                        Dim z1, z2 As Object
                        tot = ByteArray(i + 3) * 256 + ByteArray(i + 2)
                        ReDim s(tot - 2)
                        For k = 1 To tot - 1
                            z1 = ByteArray(i + k * 6 + 2)
                            z2 = ByteArray(i + k * 6 + 3)
                            s(k - 1).X = z2 * 256 + z1
                            z1 = ByteArray(i + k * 6 + 4)
                            z2 = ByteArray(i + k * 6 + 5)
                            s(k - 1).Y = z2 * 256 + z1
                        Next
                        ' The polygon is written as its outline: an edge between each pair of
                        ' neighbours, then a closing edge back to s(0), since k is left at the
                        ' last index when the loop ends.
                        For k = 0 To s.Length - 2
                            dxflinha(sw, s(k).X, s(k).Y, s(k + 1).X, s(k + 1).Y, altura, cor)
                        Next
                        dxflinha(sw, s(k).X, s(k).Y, s(0).X, s(0).Y, altura, cor)
                        na = (tot + 1) * 6
                    Case 254
                        Dim z1 As Object
                        z1 = ByteArray(i + 2)
                        ' A short offset vector starts at the end of the previous one, and its end
                        ' becomes the next start, so consecutive 254 records form a connected
                        ' polyline.
                        x2 = x1 + (j Xor 128) - 128
                        y2 = y1 + (z1 Xor 128) - 128
                        dxflinha(sw, x1, y1, x2, y2, altura, cor)
                        x1 = x2
                        y1 = y2
                        na = 3
                    Case 255
                        ' Only the colour number is kept; it goes to dxflinha unchanged.
                        cor = j
                        na = 2
                End Select
                i = i + na
                ToolStripProgressBar1.Increment(na)
            End While
            sw.WriteLine("0")
            sw.WriteLine("ENDSEC")
            sw.WriteLine("0")
            sw.WriteLine("EOF")
            sw.Close()
        End Using
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
        Exit Sub
tratar:
        MsgBox(Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Draws the current slide into a new bitmap at escala and swaps it into PictureBox1, doing
    ''' nothing when fim is 0. The size comes from the little-endian width at bytes 19 and 20 and
    ''' height at 21 and 22; both are scaled and shown in tamanho. Slide Y grows upward, so every Y
    ''' becomes altura - Y * escala; e.g. with escala 1 and height 400, a point at Y 100 lands on
    ''' pixel row 300. The cursor shows waiting during the walk and is reset on both the normal and
    ''' the error path.
    ''' </summary>
    Private Sub desenha()

        Dim i As Object, j As Object, x1 As Object, x2 As Object, y1 As Object
        Dim y2 As Object, na As Object, cor As Color, altura As Object, largura As Object
        On Error GoTo tratar
        If fim <> 0 Then
            largura = CInt((ByteArray(ini + 19) + ByteArray(ini + 20) * 256) * escala)
            altura = CInt((ByteArray(ini + 21) + ByteArray(ini + 22) * 256) * escala)
            PictureBox1.Height = altura
            PictureBox1.Width = largura
            PictureBox1.Refresh()
            Me.Cursor = Cursors.WaitCursor

            tamanho.Text = "(" & largura & " x " & altura & ")"

            ' A slide whose byte 18 is 1 is reported with the slideantigo message and not drawn.
            If ByteArray(ini + 18) = 1 Then
                MsgBox(My.Resources.slideantigo)
            Else
                ' Pixels left undrawn stay transparent in the new bitmap, so the PictureBox
                ' background colour shows through. The pen and brush stay blue and AliceBlue until
                ' the first colour record.
                Dim pic As New Bitmap(PictureBox1.Width, PictureBox1.Height), anterior As Image
                Dim g As System.Drawing.Graphics = Graphics.FromImage(pic)
                Dim p As Pen = New Pen(Color.Blue, 1)
                Dim pa As SolidBrush = New SolidBrush(Color.AliceBlue)
                ' The bar runs from the first record to fim, and each record advances it by its
                ' own length.
                i = ini + 31
                ToolStripProgressBar1.Minimum = i
                ToolStripProgressBar1.Maximum = fim
                ToolStripProgressBar1.Value = i
                While i <= fim
                    j = ByteArray(i)
                    na = ByteArray(i + 1)
                    Select Case na
                        Case 252
                            Exit While
                        Case 128 To 250
                            na = 2
                        Case 0 To 127
                            x1 = na * 256 + j
                            y1 = ByteArray(i + 3) * 256 + ByteArray(i + 2)
                            x2 = ByteArray(i + 5) * 256 + ByteArray(i + 4)
                            y2 = ByteArray(i + 7) * 256 + ByteArray(i + 6)
                            na = 8
                            g.DrawLine(p, CInt(x1 * escala), altura - CInt(y1 * escala), CInt(x2 * escala), altura - CInt(y2 * escala))
                        Case 251
                            x1 = x1 + (j Xor 128) - 128
                            x2 = x2 + (ByteArray(i + 3) Xor 128) - 128
                            y1 = y1 + (ByteArray(i + 2) Xor 128) - 128
                            y2 = y2 + (ByteArray(i + 4) Xor 128) - 128
                            na = 5
                            g.DrawLine(p, CInt(x1 * escala), altura - CInt(y1 * escala), CInt(x2 * escala), altura - CInt(y2 * escala))
                        Case 253
                            Dim tot, k As Object, s As Point()
                            Dim z1, z2 As Object
                            tot = ByteArray(i + 3) * 256 + ByteArray(i + 2)
                            ReDim s(tot - 2)
                            For k = 1 To tot - 1
                                z1 = ByteArray(i + k * 6 + 2)
                                z2 = ByteArray(i + k * 6 + 3)
                                ' Fill points are scaled and flipped like line ends, then filled
                                ' with the current brush colour.
                                s(k - 1).X = (z2 * 256 + z1) * escala
                                z1 = ByteArray(i + k * 6 + 4)
                                z2 = ByteArray(i + k * 6 + 5)
                                s(k - 1).Y = altura - (z2 * 256 + z1) * escala
                            Next
                            g.FillPolygon(pa, s)
                            na = (tot + 1) * 6
                        Case 254
                            Dim z1 As Object
                            z1 = ByteArray(i + 2)
                            x2 = x1 + (j Xor 128) - 128
                            y2 = y1 + (z1 Xor 128) - 128
                            g.DrawLine(p, CInt(x1 * escala), altura - CInt(y1 * escala), CInt(x2 * escala), altura - CInt(y2 * escala))
                            x1 = x2
                            y1 = y2
                            na = 3
                        Case 255
                            ' Colour number j reads palette element j - 1. Pen and brush both take
                            ' it, so later lines and fills share the colour.
                            cor = Color.FromArgb(vermelho(j - 1), verde(j - 1), azul(j - 1))
                            p.Color = cor
                            pa.Color = cor
                            na = 2
                    End Select
                    i = i + na
                    ToolStripProgressBar1.Increment(na)
                End While
                ToolStripProgressBar1.Value = fim
                g.Dispose()
                p.Dispose()
                pa.Dispose()
                ' The old image is disposed only after the new one is shown, so PictureBox1 never
                ' holds a disposed image.
                anterior = PictureBox1.Image
                PictureBox1.Image = pic
                If anterior IsNot Nothing Then anterior.Dispose()
            End If
        End If
sair:
        Me.Cursor = Cursors.Default
        Exit Sub
' On any error the message is shown, and Resume sair continues at sair so the cursor is reset.
tratar:
        MsgBox(Err.Description)
        Err.Clear()
        Resume sair
    End Sub
    ''' <summary>
    ''' Writes bytes ini to fim + 1 of ByteArray to a new file, replacing any existing one. For a
    ''' library slide, fim is the first byte of its two-byte end record, so the copy ends with that
    ''' record. E.g. ini 100 and fim 150 give tam 51 and 52 bytes written, indexes 100 to 151.
    ''' </summary>
    Private Sub salvarslide(ByVal arq As String, ByVal ini As Long, ByVal fim As Long)
        Dim f As New IO.FileInfo(arq)
        Dim f2 As IO.FileStream
        f2 = f.Create
        Using f2
            Dim i As Object
            Dim tam As Object, dados() As Byte
            tam = fim - ini + 1
            ReDim dados(tam)
            For i = ini To fim + 1
                dados(i - ini) = ByteArray(i)
            Next
            f2.Write(dados, 0, tam + 1)
            f2.Close()
        End Using
    End Sub

    Private Sub corfundo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles corfundo.Click
        ' Cancelling keeps the current background.
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            corfundo.BackColor = ColorDialog1.Color
            PictureBox1.BackColor = ColorDialog1.Color
            desenha()
        End If

    End Sub

    Private Sub SairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the selected library slide as a separate .sld named after its node, then redraws it.
    ''' </summary>
    Private Sub ExtrairSlideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtrairSlideToolStripMenuItem.Click
        Dim node As TreeNode
        Dim destino As String
        node = TreeView1.SelectedNode
        ' Only a slide inside a library can be extracted; selecting it again sets ini and fim, which
        ' expanding another library replaces.
        If node.Tag Like "slb(*)" Then
            SaveFileDialog1.DefaultExt = "sld"
            SaveFileDialog1.FileName = node.Text & ".sld"
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                destino = SaveFileDialog1.FileName
                TreeView1_BeforeSelect(TreeView1, New TreeViewCancelEventArgs(node, False, TreeViewAction.Unknown))
                salvarslide(destino, ini, fim)
                MsgBox(destino & vbCrLf & My.Resources.sldsalvo)
                desenha()
            End If

        ElseIf node.Tag = "slb" Then
            ' A library itself prompts for one of its slides; any other node prompts for a
            ' library.
            MsgBox(My.Resources.selecionesld)
            Exit Sub
        Else
            MsgBox(My.Resources.selecioneslb)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sets the highlighted icon by tag; every slide node, loose or inside a library, falls to Case
    ''' Else.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Select Case e.Node.Tag
            Case "dri"
                e.Node.SelectedImageIndex = 2
            Case "dir"
                e.Node.SelectedImageIndex = 0
            Case "slb"
                e.Node.SelectedImageIndex = 5
            Case Else
                e.Node.SelectedImageIndex = 6
        End Select
    End Sub


    ''' <summary>
    ''' Rebuilds the children on each expansion: clearing drops the empty placeholder or the earlier
    ''' listing, so the tree shows the disk as it is at that moment. Libraries are read with lerslb,
    ''' which also replaces ByteArray with the library's bytes.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        e.Node.Nodes.Clear()
        If e.Node.Tag = "slb" Then
            lerslb(e.Node)
            Exit Sub
        End If

        PegaNofilhos(e.Node)
    End Sub

    ''' <summary>
    ''' Loads what a node stands for before it becomes selected. A loose slide is read into
    ''' ByteArray and drawn whole; a library slide's bounds are looked up after its parent is read
    ''' again. Folders, drives and libraries only update arquivo. The extract and export menus also
    ''' call it directly to reload a slide.
    ''' </summary>
    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        Dim p As Long, s As String
        arquivo.Text = e.Node.FullPath()
        s = e.Node.Tag
        If s = "sld" Then
            If lerarquivo(caminho(e.Node)) Then
                desenha()
            End If
        ElseIf s Like "slb(*)" Then
            ' The tag "slb(3)" leaves "3", an index into what lerslb fills on reading the library
            ' again, since another file or library may have been loaded after its expansion.
            p = s.Replace("slb(", "").Replace(")", "")
            lerslb(e.Node.Parent)
            ini = inis(p)
            fim = fins(p)
            desenha()
        End If
    End Sub


    ''' <summary>
    ''' Writes every slide of the selected library to the chosen folder as a file named after its
    ''' node with the .sld extension.
    ''' </summary>
    Private Sub ExtrairTodosOsSlidesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtrairTodosOsSlidesToolStripMenuItem.Click
        Dim origem As TreeNode, x As Object
        Dim dest As Object
        origem = TreeView1.SelectedNode
        If origem.Tag = "slb" Then
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Reads the library again, as another file or library may have been loaded since
                ' its expansion.
                origem.Nodes.Clear()
                lerslb(origem)
                dest = FolderBrowserDialog1.SelectedPath & "\"
                ' pastadestino is the folder's full path with one trailing separator, so the
                ' prefix test below matches whole folder names only.
                Dim pastadestino As String = IO.Path.GetFullPath(dest)
                If Not pastadestino.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
                    pastadestino = pastadestino & IO.Path.DirectorySeparatorChar
                End If
                ' Node x and inis(x) match because lerslb has just rebuilt both from the same
                ' directory. A name that resolves outside the chosen folder, such as one
                ' containing "..", is skipped.
                For x = 0 To inis.Length - 1
                    Dim alvo As String = IO.Path.GetFullPath(dest & origem.Nodes.Item(x).Text & ".sld")
                    If alvo.StartsWith(pastadestino, StringComparison.OrdinalIgnoreCase) Then
                        salvarslide(alvo, inis(x), fins(x))
                    End If
                Next
                MsgBox(origem.FullPath & "\" & vbCrLf & My.Resources.slbexplode)
                desenha()
            End If

        Else
            MsgBox(My.Resources.selecioneslb)
        End If
    End Sub

    ''' <summary>
    ''' Builds a library from every .sld in the selected folder: the 32-byte header, one 36-byte
    ''' directory entry per file, a zeroed end entry, then the files' bytes in the same order. Each
    ''' entry's offset is computed in advance from the file sizes, so both loops must visit dirslds
    ''' in the same order. The folder's children are then listed again, so the new library appears
    ''' if it was saved there.
    ''' </summary>
    Private Sub CriarSLBDestaPastaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CriarSLBDestaPastaToolStripMenuItem.Click
        Dim node As TreeNode, origem As String, destino As String
        Dim cabecalho() As Byte = {65, 117, 116, 111, 67, 65, 68, 32, 83, 108, 105, 100, 101, 32, 76, 105, 98, 114, 97, 114, 121, 32, 49, 46, 48, 13, 10, 26, 0, 0, 0, 0}
        Dim f As IO.FileInfo, f2 As IO.FileStream, bytes() As Byte, inicio As Object
        Dim x As Object, p As String, im As Object, t As Byte, n As Long
        Dim dirslds() As Object
        node = TreeView1.SelectedNode
        If node.Tag = "dir" Then
            dirslds = IO.Directory.GetFiles(caminho(node), "*.sld")
            If (dirslds.GetLength(0) > 0) Then
                SaveFileDialog1.DefaultExt = "slb"
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    destino = SaveFileDialog1.FileName
                    f = New IO.FileInfo(destino)
                    f2 = f.Create()
                    f2.Write(cabecalho, 0, 32)
                    ' Slide data starts after the header, one entry per slide and the end entry;
                    ' e.g. 3 slides give 32 + 36 * 4 = 176.
                    inicio = 32 + 36 * (1 + dirslds.Length)
                    For Each origem In dirslds
                        x = origem.LastIndexOf(IO.Path.DirectorySeparatorChar)
                        ' Drops the separator and the 4-character extension: "C:\a\door.sld" has
                        ' length 13 and x of 4, so 13 - 5 - 4 = 4 characters give "door".
                        p = origem.Substring(x + 1, origem.Length - 5 - x)
                        ' A fresh zeroed buffer each pass, so names shorter than 32 characters are
                        ' padded with zero bytes; longer names are cut to the entry's 32.
                        ReDim bytes(36)
                        For im = 0 To Math.Min(p.Length, 32) - 1
                            bytes(im) = Asc(p.Chars(im))
                        Next
                        n = inicio
                        ' Stores inicio lowest byte first, e.g. 300 becomes 44, 1, 0, 0, the order
                        ' lerslb reads back.
                        For im = 0 To 3
                            t = n Mod 256
                            bytes(32 + im) = t
                            n = (n - t) / 256
                        Next
                        f = New IO.FileInfo(origem)
                        ' The next slide starts where this file ends.
                        inicio = inicio + f.Length
                        f2.Write(bytes, 0, 36)
                    Next
                    ' 36 zero bytes end the directory, since lerslb stops at an entry whose first
                    ' byte is zero.
                    ReDim bytes(37)
                    f2.Write(bytes, 0, 36)
                    For Each origem In dirslds
                        f = New IO.FileInfo(origem)
                        Dim f3 As IO.FileStream = f.OpenRead
                        x = f3.Length
                        ' Copies through bytes, so the slide in ByteArray stays for the redraw
                        ' below.
                        ReDim bytes(x)
                        f3.Read(bytes, 0, x)
                        f2.Write(bytes, 0, x)
                        f3.Close()
                    Next
                    f2.Close()
                    MsgBox(My.Resources.criaslb)
                    node.Nodes.Clear()
                    PegaNofilhos(node)
                    desenha()
                End If
            Else
                MsgBox(My.Resources.criaslbcontenha & vbCrLf & My.Resources.criaslbcontenhafim)
                Exit Sub
            End If
        Else
            MsgBox(My.Resources.selecionepasta)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Each click halves the drawn width and height, e.g. two clicks from 1 give 0.25.
    ''' </summary>
    Private Sub zmenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zmenos.Click
        escala = escala * 0.5
        desenha()
    End Sub

    ''' <summary>
    ''' Doubling from 1 to 2 draws an 800-unit-wide slide 1600 pixels wide.
    ''' </summary>
    Private Sub zmais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zmais.Click
        escala = escala * 2
        desenha()
    End Sub

    ''' <summary>
    ''' Accepts a loose slide or a library slide, writes it as DXF through exportadxf after
    ''' reloading its bounds, then redraws it.
    ''' </summary>
    Private Sub ExportarComoDXFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportarComoDXFToolStripMenuItem.Click
        Dim node As TreeNode, destino As String, nomeslide As String
        node = TreeView1.SelectedNode
        If node.Tag = "sld" Or node.Tag Like "slb(*)" Then
            nomeslide = node.Text
            SaveFileDialog1.DefaultExt = "dxf"
            SaveFileDialog1.FileName = nomeslide & ".dxf"
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                destino = SaveFileDialog1.FileName
                ' Selecting it again reloads the slide, which expanding a library replaces.
                TreeView1_BeforeSelect(TreeView1, New TreeViewCancelEventArgs(node, False, TreeViewAction.Unknown))
                exportadxf(destino, ini, fim)
                MsgBox(destino & vbCrLf & My.Resources.sldsalvo)
                desenha()
            End If
        Else
            MsgBox(My.Resources.selecionesldslb)
            Exit Sub
        End If
    End Sub

    Private Sub redesenha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles redesenha.Click
        desenha()
    End Sub

End Class
