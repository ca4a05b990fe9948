' Lists the language XML files in the idiomas folder with their flag images, loads a chosen file
' into a two-column grid (Origem, Traducao) by flattening its elements into rows, and writes the
' grid back as nested XML, either over the same file or to a new file chosen by the user. Row
' positions carry meaning between methods: row 0 opens a metadata dialog, row 7's translation cell
' opens a flag picker, rows up to 8 are frozen, and rows from 9 on open a per-section editor. The
' file portugues-brasil.xml is handled as the base language: it is opened read-only, can't be
' saved or deleted, and is copied when a new language is created. Option Compare Text makes every
' "=" and "<>" string test here case-insensitive, while String.Contains stays ordinal, which is
' why the Contains calls lowercase first.
Option Compare Text

Imports System.IO
Imports System.Xml
Imports System.Threading
Imports System.ComponentModel

Public Class FrmEditorIdiomaXml
    ''' <summary>
    ''' Cursor position inside Panel2 at mouse-down; Panel2_MouseMove uses it so the form keeps the
    ''' same point under the cursor while dragged.
    ''' </summary>
    Dim storedx As Integer
    Dim storedy As Integer
    ''' <summary>
    ''' Trailing separator so file names can be appended directly (Path.Combine, so that the flag
    ''' images also load where "\" is no separator, as under Mono).
    ''' </summary>
    Dim PastaLocalIdiomas = Path.Combine(Application.StartupPath, "idiomas") & Path.DirectorySeparatorChar
    Dim m As String = "1"

    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    ''' <summary>
    ''' With the left button held, each move shifts the form by the cursor's offset from the pressed
    ''' point: pressed at X=40 and now at X=55 moves the form 15 px right. Because e.X is relative
    ''' to the panel, which moves with the form, the offset returns to zero after each move.
    ''' </summary>
    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

    ''' <summary>
    ''' Translates the form's texts, fills the language list, then starts with an empty grid and
    ''' hides the tag-edit hint until a file is opened.
    ''' </summary>
    Private Sub FrmEditorIdiomaXml_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "tradutor", Me)
        TraduzirXML.TraduzirTextosTree(Idiomas._IdiomaPadrao, "tradutor", Me, Me.ListView1)
        CarregarIdiomas()
        Dim PastaLocalIdiomaBrasil As String = Application.StartupPath & "\idiomas\portugues-brasil.xml"
        Dim PastaLocalIdiomaIngles As String = Application.StartupPath & "\idiomas\english.xml"
        Me.DataGridView1.DataSource = Nothing
        Me.DataGridView1.Rows.Clear()
        Me.DataGridView1.Refresh()
        LblTagEditar.Visible = False
        themes.ThemeBotoes(BtnProcurar, False)
        TxtTexto.Text = ""
        ToolTip1.SetToolTip(Me.DataGridView1, Idiomas._CliqueTagEditar)
    End Sub

    ''' <summary>
    ''' Rebuilds both the flag image list and the language list from disk, so it is called again
    ''' after a file is created, exported or deleted. Each list item holds the title as its text,
    ''' the author as sub-item 1 and the full file path as sub-item 2; ListView1_Click and
    ''' BtnExcluir_Click read the path back from SubItems(2).
    ''' </summary>
    Private Sub CarregarIdiomas()
        Dim Idioma As String = ""
        Dim di As New IO.DirectoryInfo(PastaLocalIdiomas)
        Dim diar1 As IO.FileInfo() = di.GetFiles("*.xml")
        'Carrega imagens se tiver
        Dim files As String() = Directory.GetFiles(PastaLocalIdiomas, "*.png")
        Dim fileInfo As FileInfo
        ' Cleared first so that reloading doesn't add a second image under the same key.
        ListaImagemFlags.Images.Clear()
        For Each file As String In files
            ' Image.FromFile keeps the PNG locked until the image is disposed; copying it into a
            ' new Bitmap and disposing the original inside Using frees the file while the list
            ' keeps its own copy.
            Using Original As Image = Image.FromFile(file)
                ListaImagemFlags.Images.Add(Path.GetFileName(file), New Bitmap(Original))
            End Using
        Next
        Me.ListView1.Items.Clear()
        For Each fileInfo In diar1
            Dim item As New ListViewItem()
            item.Text = TraduzirXML.LerArquivoXML(fileInfo.FullName, "idioma", "title")
            item.SubItems.Add(TraduzirXML.LerArquivoXML(fileInfo.FullName, "idioma", "author"))
            item.SubItems.Add(fileInfo.FullName)
            Dim index As Integer = 0
            ' The image index is the position of the first key, in image list order, whose file
            ' name contains the file's icon value, compared in lowercase; a value of "br" would
            ' match "br.png" but also any longer name containing "br". If no key matches,
            ' ImageIndex is left unset and the item shows no flag.
            For Each itemLI As String In ListaImagemFlags.Images.Keys
                Dim imagename As String = TraduzirXML.LerArquivoXML(fileInfo.FullName, "idioma", "icon")
                If (itemLI.ToLower.Contains(imagename.ToLower)) Then
                    item.ImageIndex = index
                    Exit For
                End If
                index += 1
            Next
            ListView1.Items.Add(item)
        Next
    End Sub

    Private Sub ListView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Click
        ' FocusedItem is the last item given focus, so the row read here is the one the click
        ' landed on or, failing that, the one focused before.
        Dim CaminhoArquivoXML As String = ListView1.Items(ListView1.FocusedItem.Index).SubItems(2).Text
        lblArquivo.Text = CaminhoArquivoXML
        If IO.File.Exists(CaminhoArquivoXML) Then
            ' The base file is opened for viewing only: saving over it and deleting it are both
            ' turned off.
            If CaminhoArquivoXML.ToLower.Contains("portugues-brasil.xml") Then
                btnSalvar.Enabled = False
                btnExcluir.Enabled = False
            Else : btnSalvar.Enabled = True
                btnExcluir.Enabled = True
            End If
            Try
                Me.DataGridView1.DataSource = Nothing
                Me.DataGridView1.Rows.Clear()
                Me.DataGridView1.Refresh()
                ' The file is read as a stream, one node at a time, and the grid is cleared first
                ' so rows from the previously opened file don't remain.
                Using TraducaoXML As XmlTextReader = New XmlTextReader(CaminhoArquivoXML)
                ' With no resolver, DTDs or external entities referenced by the file are not
                ' fetched.
                TraducaoXML.XmlResolver = Nothing
                Do While (TraducaoXML.Read())
                    Select Case TraducaoXML.NodeType
                        ' Each element becomes one row: a "control" element gives
                        ' [Capitalizar(name), text], any other element except the "controls" root
                        ' gives a section heading [Capitalizar(element name), ""]. For
                        ' <controls><geral><control name="x" text="y"/></geral></controls> the
                        ' grid gets a "geral" heading, a row for "x" with "y", then two blank rows
                        ' from the closing tags of geral and controls. A self-closing element has
                        ' no end-element node, so each control adds one row only.
                        Case XmlNodeType.Element
                            Dim NomeNO As String = TraducaoXML.Name
                            Dim TagName As String = TraducaoXML.GetAttribute("name")
                            Dim PegarTexto As String = TraducaoXML.GetAttribute("text")
                            If Not NomeNO.ToLower = "controls" Then
                                If NomeNO.ToLower = "control" Then
                                    NomeNO = ""
                                    Me.DataGridView1.Rows.Add(New String() {Funcoes.Capitalizar(TagName), PegarTexto})
                                Else
                                    Me.DataGridView1.Rows.Add(New String() {Funcoes.Capitalizar(NomeNO), ""})
                                End If
                            End If
                        Case XmlNodeType.Text
                        Case XmlNodeType.EndElement
                            ' This one-cell blank row marks where a section closes; the save
                            ' routines turn a row whose two cells are both blank into
                            ' WriteEndElement, so these rows carry the nesting of the file.
                            Me.DataGridView1.Rows.Add(New String() {""})
                    End Select
                    Me.LblTagEditar.Visible = True
                Loop
                TraducaoXML.Close()
                TraducaoXML.Dispose()
                End Using
                ' Only rows with an empty translation are styled here; rows that already have text
                ' keep the grid's defaults. Comparing a cell's Nothing value with "" is True in
                ' Visual Basic, so the blank closing rows, whose Traducao cell was never set,
                ' count as empty. A row with an empty translation becomes editable on a white
                ' background when its origin starts with "1"; headings and blank rows fall into
                ' the shaded, read-only branch.
                For Each RowDGV As DataGridViewRow In Me.DataGridView1.Rows
                    If RowDGV.Cells("Traducao").Value = "" Then
                        If (Mid(RowDGV.Cells("Origem").Value, 1, 1) = "1" Or Mid(RowDGV.Cells("Origem").Value, 1, 1) = "T0" Or Mid(RowDGV.Cells("Origem").Value, 1, 1) = "P0") And RowDGV.Cells("Traducao").Value = "" Then
                            RowDGV.Cells("Traducao").ReadOnly = False
                            RowDGV.DefaultCellStyle.BackColor = Color.White
                        Else
                            RowDGV.Cells("Traducao").ReadOnly = True
                            RowDGV.DefaultCellStyle.BackColor = Color.WhiteSmoke

                        End If
                    End If
                    ' Under Option Compare Text these tests match "key" and "Icon" in any case, so
                    ' they catch the rows whatever casing Capitalizar gave them. Both values are
                    ' changed through dialogs (row 0 and row 7) rather than typed.
                    If RowDGV.Cells("Origem").Value = "key" Then
                        RowDGV.Cells("Traducao").ReadOnly = True
                    End If
                    If RowDGV.Cells("Origem").Value = "Icon" Then
                        RowDGV.Cells("Traducao").ReadOnly = True
                    End If
                Next
                Dim Abrir_idioma_principal As Boolean = False
                ' For the base file every translation cell is locked and the hint about clicking
                ' tags is hidden again.
                If CaminhoArquivoXML.ToLower.Contains("portugues-brasil.xml") Then
                    Abrir_idioma_principal = True
                    Me.LblTagEditar.Visible = False
                End If
                If Abrir_idioma_principal = True Then
                    For Each RowDGV As DataGridViewRow In Me.DataGridView1.Rows
                        RowDGV.Cells("Traducao").ReadOnly = True
                    Next
                End If
                ' Row 0 stays read-only because a click on it opens the metadata dialog instead.
                ' Freezing row 8 also freezes every row above it, so the header block stays in
                ' view while scrolling; a file yielding fewer than nine rows makes this throw,
                ' which the Catch below reports.
                Me.DataGridView1.Rows(0).ReadOnly = True
                Me.DataGridView1.Refresh()
                FreezeBand(Me.DataGridView1.Rows(8))
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaMensagem(Me, Idiomas._OcorreuErro, ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' After confirmation the whole document is built in memory from the grid rows and only then
    ''' written over the opened file, so a failure while building leaves the file on disk unchanged.
    ''' </summary>
    Private Sub BtnSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalvar.Click
        If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaSalvar, True, True, "", My.Resources.ajuda, 314, 133, "finalizar") = Windows.Forms.DialogResult.OK Then
            Try
                ' The list and grid are disabled because Application.DoEvents below lets clicks
                ' through while saving; they are re-enabled on both success and error.
                Me.ListView1.Enabled = False
                Me.DataGridView1.Enabled = False
                BarraProgresso1.Value = 0
                BarraProgresso1.Maximum = DataGridView1.Rows.Count
                Me.BarraProgresso1.Visible = True
                Me.lblSalvando.Visible = True
                Dim Config As New XmlWriterSettings()
                Config.Indent = True
                Config.NewLineOnAttributes = False
                ' UTF-8 without a byte-order mark.
                Config.Encoding = New System.Text.UTF8Encoding(False)
                Dim Conteudo As New MemoryStream()
                Using Writer As XmlWriter = XmlWriter.Create(Conteudo, Config)
                Writer.WriteStartDocument()
                Writer.WriteStartElement("controls")
                Dim tags As String = ""
                Dim TagEdit As String = ""
                For Each row As DataGridViewRow In Me.DataGridView1.Rows
                    Me.BarraProgresso1.Value += 1
                    ' The pause plus DoEvents lets the progress bar repaint on each row; at 10 ms
                    ' per row, a 500-row file takes at least 5 seconds to save.
                    Thread.Sleep(10)
                    Application.DoEvents()
                    ' A missing or blank cell is turned into a single space, so the later Trim =
                    ' "" tests mean "blank" and Traducao <> " " means "has text".
                    Dim origem As String = IIf(row.Cells("origem").Value Is Nothing OrElse row.Cells("origem").Value.ToString.Trim = "", " ", row.Cells("origem").Value.ToString)
                    Dim Traducao As String = IIf(row.Cells("Traducao").Value Is Nothing OrElse row.Cells("Traducao").Value.ToString.Trim = "", " ", row.Cells("Traducao").Value)
                    ' Rows are written by these cases. An origin starting with "1", "T1" or "P1"
                    ' with a blank translation gives a control with text " ". A "T1"/"P1" origin
                    ' with text gives a control whose name goes through Capitalizar. Otherwise a
                    ' named row with a blank translation opens an element named after the
                    ' lowercased origin, a row with text gives a control with its lowercased name,
                    ' and a row blank in both cells closes the open element. Rows "Geral"/"",
                    ' "10007"/"Sim", ""/"" give <geral><control name="10007" text="Sim"
                    ' /></geral>.
                    If (Mid(origem, 1, 1) = "1" Or Mid(origem, 1, 2) = "T1" Or Mid(origem, 1, 2) = "P1") And Traducao.Trim = "" Then
                        Writer.WriteStartElement("control")
                        Writer.WriteAttributeString("name", origem.ToLower)
                        Writer.WriteAttributeString("text", Traducao)
                        Writer.WriteEndElement()
                    ElseIf (Mid(origem, 1, 2) = "T1" Or Mid(origem, 1, 2) = "P1") And Traducao.Trim <> "" Then
                        Writer.WriteStartElement("control")
                        Writer.WriteAttributeString("name", Capitalizar(origem.ToLower))
                        Writer.WriteAttributeString("text", Traducao)
                        Writer.WriteEndElement()
                    Else
                        ' A heading opened here stays open until a later blank row closes it, so
                        ' the pairing depends on the heading and blank rows produced by
                        ' ListView1_Click.
                        If origem.Trim <> "" And Traducao.Trim = "" Then
                            Writer.WriteStartElement(origem.ToLower)
                        Else
                            If Traducao <> " " Then
                                Writer.WriteStartElement("control")
                                Writer.WriteAttributeString("name", origem.ToLower)
                                Writer.WriteAttributeString("text", Traducao)
                                Writer.WriteEndElement()
                            End If
                        End If
                        If origem.Trim = "" And Traducao.Trim = "" Then
                            Writer.WriteEndElement()
                        End If
                    End If
                Next
                ' WriteEndDocument closes every element still open, including the "controls" root,
                ' even when the last section has no closing blank row.
                Writer.WriteEndDocument()
                Writer.Flush()
                Writer.Close()
                Writer.Dispose()
                End Using
                ' Written after the Using block ends, so the writer has flushed everything into
                ' the stream; the file is overwritten as a whole.
                File.WriteAllBytes(lblArquivo.Text, Conteudo.ToArray())
                Me.BarraProgresso1.Visible = False
                Me.lblSalvando.Visible = False
                Me.ListView1.Enabled = True
                Me.DataGridView1.Enabled = True
                ' The preferences combo is refilled so a changed title shows there at once.
                FrmPrefrencias.PopularIdiomasCombo()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Me.BarraProgresso1.Visible = False
                Me.lblSalvando.Visible = False
                Funcoes.TelaMensagem(Me, Idiomas._OcorreuErro, ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                Me.ListView1.Enabled = True
                Me.DataGridView1.Enabled = True
            End Try
        End If
    End Sub

    'Procedimento para copiar dados do datagridview para datatable
    Private Function GetDataTableFromDGV(ByVal dgv As DataGridView) As DataTable
        ' Builds a DataTable with one unnamed column per visible grid column, then adds one row
        ' per grid row holding every cell value in column order.
        Dim dt As New DataTable()

        'Carrega colunas do datagridview
        For Each c As DataGridViewColumn In dgv.Columns
            If c.Visible Then dt.Columns.Add() 'Nome da coluna
        Next c

        'Carrega linhas do datagridview 
        Dim arColumna(dgv.Columns.Count - 1) As Object
        For Each fila As DataGridViewRow In dgv.Rows
            For i As Integer = 0 To fila.Cells.Count - 1
                ' The same array is reused for every row; DataRowCollection.Add copies its values
                ' into the new row, so later rows don't overwrite earlier ones.
                arColumna(i) = fila.Cells(i).Value
            Next i
            dt.Rows.Add(arColumna)
        Next fila


        Return dt
    End Function

    Private Sub FrmEditorIdiomaXml_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Refilled on close as well, so languages created or deleted here appear in the
        ' preferences combo.
        FrmPrefrencias.PopularIdiomasCombo()
    End Sub

    ''' <summary>
    ''' Writes the grid to a new file picked by the user, with metadata taken from the
    ''' FrmEditorIdiomaXmlNovo dialog instead of the grid. The list and grid stay disabled while
    ''' both dialogs are open and are re-enabled afterwards, also when either dialog is cancelled.
    ''' </summary>
    Private Sub BtnSalvarCopiando_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalvarCopiando.Click
        Try
            Dim Exportar As New SaveFileDialog()
            Exportar.Filter = "XML (*.xml)|*.xml"
            Exportar.FilterIndex = 1
            Exportar.RestoreDirectory = True
            Exportar.InitialDirectory = PastaLocalIdiomas
            ' The suggested file name is the translation in row 3.
            Exportar.FileName = DataGridView1.Rows(3).Cells("Traducao").Value
            Exportar.Title = Idiomas._Exportar
            Me.ListView1.Enabled = False
            Me.DataGridView1.Enabled = False
            If Exportar.ShowDialog() = Windows.Forms.DialogResult.OK Then
                BarraProgresso1.Value = 0
                BarraProgresso1.Maximum = DataGridView1.Rows.Count
                Me.BarraProgresso1.Visible = True
                Me.lblSalvando.Visible = True
                Dim FrmNovo As New FrmEditorIdiomaXmlNovo
                ' Pre-fills the metadata dialog from the rows that have text: the author field is
                ' cleared, the file name comes from the name chosen in the save dialog, the date
                ' is today's date as day-month-year, and the title is the chosen name without its
                ' extension.
                For Each row As DataGridViewRow In Me.DataGridView1.Rows
                    Dim origem As String = IIf(row.Cells("origem").Value Is Nothing OrElse row.Cells("origem").Value.ToString.Trim = "", " ", row.Cells("origem").Value.ToString)
                    Dim Traducao As String = IIf(row.Cells("Traducao").Value Is Nothing OrElse row.Cells("Traducao").Value.ToString.Trim = "", " ", row.Cells("Traducao").Value)
                    ''Antes
                    If origem.ToLower = "author" And Traducao.Trim <> "" Then
                        FrmNovo.txtAuthor.Text = ""
                    ElseIf origem.ToLower = "filename" And Traducao.Trim <> "" Then
                        FrmNovo.txtFilename.Text = Path.GetFileName(Exportar.FileName)
                    ElseIf origem.ToLower = "date" And Traducao.Trim <> "" Then
                        FrmNovo.txtDate.Text = DateTime.Now.ToString("dd-MM-yyyy")
                    ElseIf origem.ToLower = "title" And Traducao.Trim <> "" Then
                        FrmNovo.txtTitle.Text = Capitalizar(Path.GetFileNameWithoutExtension(Exportar.FileName))
                    End If
                Next
                ' Nothing is written unless the metadata dialog is confirmed.
                If FrmNovo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim Config As New XmlWriterSettings()
                    Config.Indent = True
                    Config.NewLineOnAttributes = False
                    Config.Encoding = New System.Text.UTF8Encoding(False)
                    Dim Conteudo As New MemoryStream()
                    Using Writer As XmlWriter = XmlWriter.Create(Conteudo, Config)
                    Writer.WriteStartDocument()
                    Writer.WriteStartElement("controls")
                    Dim tags As String = ""
                    Dim TagEdit As String = ""
                    For Each row As DataGridViewRow In Me.DataGridView1.Rows
                        Me.BarraProgresso1.Value += 1
                        Thread.Sleep(10)
                        Application.DoEvents()
                        Dim origem As String = IIf(row.Cells("origem").Value Is Nothing OrElse row.Cells("origem").Value.ToString.Trim = "", " ", row.Cells("origem").Value.ToString)
                        Dim Traducao As String = IIf(row.Cells("Traducao").Value Is Nothing OrElse row.Cells("Traducao").Value.ToString.Trim = "", " ", row.Cells("Traducao").Value)
                        ' Same row cases as BtnSalvar_Click, with extra branches before the
                        ' generic one: rows named filename, key, date, title and icon that have
                        ' text are written with the dialog's values, so the export keeps the
                        ' source's translations but gets its own metadata. Rows not listed, such
                        ' as author or version, keep their grid text.
                        If (Mid(origem, 1, 1) = "1" Or Mid(origem, 1, 2) = "T1" Or Mid(origem, 1, 2) = "P1") And Traducao.Trim = "" Then
                            Writer.WriteStartElement("control")
                            Writer.WriteAttributeString("name", origem.ToLower)
                            Writer.WriteAttributeString("text", Traducao)
                            Writer.WriteEndElement()
                        ElseIf (Mid(origem, 1, 2) = "T1" Or Mid(origem, 1, 2) = "P1") And Traducao.Trim <> "" Then
                            Writer.WriteStartElement("control")
                            Writer.WriteAttributeString("name", Capitalizar(origem.ToLower))
                            Writer.WriteAttributeString("text", Traducao)
                            Writer.WriteEndElement()
                        ElseIf origem.ToLower = "filename" And Traducao.Trim <> "" Then
                            Writer.WriteStartElement("control")
                            Writer.WriteAttributeString("name", Capitalizar(origem.ToLower))
                            Writer.WriteAttributeString("text", FrmNovo.txtFilename.Text)
                            Writer.WriteEndElement()
                        ElseIf origem.ToLower = "key" And Traducao.Trim <> "" Then
                            Writer.WriteStartElement("control")
                            Writer.WriteAttributeString("name", Capitalizar(origem.ToLower))
                            Writer.WriteAttributeString("text", FrmNovo.txtKey.Text)
                            Writer.WriteEndElement()
                        ElseIf origem.ToLower = "date" And Traducao.Trim <> "" Then
                            Writer.WriteStartElement("control")
                            Writer.WriteAttributeString("name", Capitalizar(origem.ToLower))
                            Writer.WriteAttributeString("text", FrmNovo.txtDate.Text)
                            Writer.WriteEndElement()
                        ElseIf origem.ToLower = "title" And Traducao.Trim <> "" Then
                            Writer.WriteStartElement("control")
                            Writer.WriteAttributeString("name", Capitalizar(origem.ToLower))
                            Writer.WriteAttributeString("text", Capitalizar(FrmNovo.txtTitle.Text))
                            Writer.WriteEndElement()
                        ElseIf origem.ToLower = "icon" And Traducao.Trim <> "" Then
                            Writer.WriteStartElement("control")
                            Writer.WriteAttributeString("name", Capitalizar(origem.ToLower))
                            Writer.WriteAttributeString("text", FrmNovo.txtIcon.Text)
                            Writer.WriteEndElement()
                        Else
                            If origem.Trim <> "" And Traducao.Trim = "" Then
                                Writer.WriteStartElement(origem.ToLower)
                            Else
                                If Traducao <> " " Then
                                    Writer.WriteStartElement("control")
                                    Writer.WriteAttributeString("name", origem.ToLower)
                                    Writer.WriteAttributeString("text", Traducao)
                                    Writer.WriteEndElement()
                                End If
                            End If
                            If origem.Trim = "" And Traducao.Trim = "" Then
                                Writer.WriteEndElement()
                            End If
                        End If
                    Next
                    Writer.WriteEndDocument()
                    Writer.Flush()
                    Writer.Close()
                    Writer.Dispose()
                    End Using
                    ' The chosen file is created or overwritten with the whole document; the list
                    ' is then reloaded so the new language shows at once.
                    File.WriteAllBytes(Exportar.FileName, Conteudo.ToArray())
                    Me.BarraProgresso1.Visible = False
                    Me.lblSalvando.Visible = False
                    CarregarIdiomas()
                    FrmPrefrencias.PopularIdiomasCombo()
                End If
            End If
            Me.ListView1.Enabled = True
            Me.DataGridView1.Enabled = True
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Me.BarraProgresso1.Visible = False
            Me.lblSalvando.Visible = False
            Funcoes.TelaMensagem(Me, Idiomas._OcorreuErro, ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
            Me.ListView1.Enabled = True
            Me.DataGridView1.Enabled = True

        End Try
    End Sub

    ''' <summary>
    ''' Handles three kinds of click, tested in this order: row 0 (either column) of a non-base file
    ''' opens the metadata dialog; the translation cell of row 7 opens the flag picker, even for the
    ''' base file; and the origin cell of any other row of a non-base file may open the section
    ''' editor.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If (e.ColumnIndex = 0 Or e.ColumnIndex = 1) And e.RowIndex = 0 And Not lblArquivo.Text.ToLower.Contains("portugues-brasil.xml") Then
            Dim Novo As New FrmEditorIdiomaXmlNovo
            ' The dialog is pre-filled from the rows named author, filename, key, date, title,
            ' icon and version that already have text; on OK the same rows get the edited values
            ' back. A metadata row with a blank translation is neither shown nor updated.
            For Each row As DataGridViewRow In Me.DataGridView1.Rows
                Dim origem As String = IIf(row.Cells("origem").Value Is Nothing OrElse row.Cells("origem").Value.ToString.Trim = "", " ", row.Cells("origem").Value.ToString)
                Dim Traducao As String = IIf(row.Cells("Traducao").Value Is Nothing OrElse row.Cells("Traducao").Value.ToString.Trim = "", " ", row.Cells("Traducao").Value)
                If origem.ToLower = "author" And Traducao.Trim <> "" Then
                    Novo.txtAuthor.Text = Traducao
                ElseIf origem.ToLower = "filename" And Traducao.Trim <> "" Then
                    Novo.txtFilename.Text = Traducao
                ElseIf origem.ToLower = "key" And Traducao.Trim <> "" Then
                    Novo.txtKey.Text = Traducao
                ElseIf origem.ToLower = "date" And Traducao.Trim <> "" Then
                    Novo.txtDate.Text = Traducao
                ElseIf origem.ToLower = "title" And Traducao.Trim <> "" Then
                    Novo.txtTitle.Text = Traducao
                ElseIf origem.ToLower = "icon" And Traducao.Trim <> "" Then
                    Novo.txtIcon.Text = Traducao
                ElseIf origem.ToLower = "version" And Traducao.Trim <> "" Then
                    Novo.txtVersion.Text = Traducao
                End If
            Next
            If Novo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                For Each row As DataGridViewRow In Me.DataGridView1.Rows
                    Dim origem As String = IIf(row.Cells("origem").Value Is Nothing OrElse row.Cells("origem").Value.ToString.Trim = "", " ", row.Cells("origem").Value.ToString)
                    Dim Traducao As String = IIf(row.Cells("Traducao").Value Is Nothing OrElse row.Cells("Traducao").Value.ToString.Trim = "", " ", row.Cells("Traducao").Value)
                    If origem.ToLower = "author" And Traducao.Trim <> "" Then
                        row.Cells("Traducao").Value = Novo.txtAuthor.Text
                    ElseIf origem.ToLower = "filename" And Traducao.Trim <> "" Then
                        row.Cells("Traducao").Value = Novo.txtFilename.Text
                    ElseIf origem.ToLower = "key" And Traducao.Trim <> "" Then
                        row.Cells("Traducao").Value = Novo.txtKey.Text
                    ElseIf origem.ToLower = "date" And Traducao.Trim <> "" Then
                        row.Cells("Traducao").Value = Novo.txtDate.Text
                    ElseIf origem.ToLower = "title" And Traducao.Trim <> "" Then
                        row.Cells("Traducao").Value = Novo.txtTitle.Text
                    ElseIf origem.ToLower = "icon" And Traducao.Trim <> "" Then
                        row.Cells("Traducao").Value = Novo.txtIcon.Text
                    ElseIf origem.ToLower = "version" And Traducao.Trim <> "" Then
                        row.Cells("Traducao").Value = Novo.txtVersion.Text
                    End If
                Next
            End If
        ElseIf e.ColumnIndex = 1 And e.RowIndex = 7 Then
            Dim frm As New FrmSelecionaFlags
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The flag picker's label text becomes the value of row 7's translation cell.
                DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = frm.lblFlag.Text
            End If
        ElseIf e.ColumnIndex = 0 And e.RowIndex >= 0 And Not lblArquivo.Text.ToLower.Contains("portugues-brasil.xml") Then
            Dim Linha As Integer = 0
            For Each row As DataGridViewRow In Me.DataGridView1.Rows
                ' Only the clicked row is tested, whatever row the loop is on, so the first pass
                ' decides and at most one editor opens. A separator row has a Nothing translation,
                ' which becomes "x" and so never counts as blank; a heading has "" and does. The
                ' editor opens only for headings from row 9 on, below the frozen block.
                Dim origem As String = IIf(DataGridView1.Rows(e.RowIndex).Cells(0).Value Is Nothing OrElse DataGridView1.Rows(e.RowIndex).Cells(0).Value.ToString.Trim = "", " ", DataGridView1.Rows(e.RowIndex).Cells(0).Value)
                Dim Texto As String = IIf(IsNothing(DataGridView1.Rows(e.RowIndex).Cells(1).Value), "x", DataGridView1.Rows(e.RowIndex).Cells(1).Value)
                If origem.Trim <> "" And Texto.Trim = "" And e.RowIndex >= 9 And e.ColumnIndex = 0 Then
                    ModificarNo(origem, Me.lblArquivo.Text.Trim, e.RowIndex)
                    Exit For
                End If
                Linha += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the section editor with the heading's origin, the file path and the heading's row
    ''' index. On OK it copies column 1 of the editor's grid, row by row, into this grid starting at
    ''' the heading row itself: with Posicao 12 and 5 editor rows, rows 12 to 16 are overwritten.
    ''' This relies on the editor's rows lining up with this grid's rows from the heading down.
    ''' </summary>
    Private Sub ModificarNo(ByVal Origem As String, ByVal ArquivoXML As String, ByVal Posicao As Integer)
        Dim FrmModificarNo As New FrmEditorIdiomaXmlForm
        FrmModificarNo.Timer1.Enabled = True
        FrmModificarNo.Text = Origem
        FrmModificarNo.LblOrigem.Text = Origem
        FrmModificarNo.lblArquivo.Text = ArquivoXML
        FrmModificarNo.Posicao = Posicao
        If FrmModificarNo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim Linha2 As Integer = 0
            Dim Linha As Integer = Posicao
            For Each row As DataGridViewRow In FrmModificarNo.DataGridView1.Rows
                Me.DataGridView1.Rows(Linha).Cells(1).Value = FrmModificarNo.DataGridView1.Rows(Linha2).Cells(1).Value
                Linha2 += 1
                Linha += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Entering row 7's translation cell by keyboard as well as by mouse also opens the flag
    ''' picker.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        If e.ColumnIndex = 1 And e.RowIndex = 7 Then
            Dim frm As New FrmSelecionaFlags
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = frm.lblFlag.Text
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        ' Starting an edit of row 7's translation cell, by typing or F2, goes to the flag picker
        ' as well, so that value is always set from the picker.
        If e.ColumnIndex = 1 And e.RowIndex = 7 Then
            Dim frm As New FrmSelecionaFlags
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = frm.lblFlag.Text
            End If
        End If
    End Sub

    'Procedimento para congelar as linhas do datagridview
    Private Shared Sub FreezeBand(ByVal band As DataGridViewBand)
        band.Frozen = True
        Dim backColor As New DataGridViewCellStyle()
        backColor.BackColor = Color.WhiteSmoke
        band.DefaultCellStyle = backColor
    End Sub

    ''' <summary>
    ''' Creates a new language file by copying the base file's text with its identifying strings
    ''' replaced, then reloads the list; errors are only logged, not shown.
    ''' </summary>
    Private Sub BtnNovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNovo.Click
        Try
            If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaCriarNovoIdioma, True, True, "", My.Resources.ajuda, 314, 133, "finalizar") = Windows.Forms.DialogResult.OK Then
                Dim PastaLocalBamsaoIdioma As String = Application.StartupPath & "\idiomas\portugues-brasil.xml"
                Dim PastaLocalNovoNome As String = ""
                Dim TotaldeNovos As String = ""
                ' The first file is named Idiomas._Novo plus ".xml" with no number. When that name
                ' is taken, counting starts from the number of files matching that prefix plus
                ' one: with N.xml and N2.xml present the count is 2, so N3.xml is tried first.
                PastaLocalNovoNome = Application.StartupPath & "\idiomas\" & Idiomas._Novo & ".xml"
                If IO.File.Exists(PastaLocalNovoNome) Then
                    Dim TotalValor As Integer = IO.Directory.GetFiles(Application.StartupPath & "\idiomas\", Idiomas._Novo & "*.xml").Length
                    TotalValor += 1
                    ' If that name is already taken, the number goes up until a free name is found.
                    Do While IO.File.Exists(Application.StartupPath & "\idiomas\" & Idiomas._Novo & TotalValor.ToString & ".xml")
                        TotalValor += 1
                    Loop
                    TotaldeNovos = TotalValor.ToString
                    PastaLocalNovoNome = Application.StartupPath & "\idiomas\" & Idiomas._Novo & TotaldeNovos & ".xml"
                End If
                ' "PT-BR" is replaced before the standalone "BR" pass below, so it becomes "XX" as
                ' a whole rather than "PT-XX". When no number was needed, TotaldeNovos is empty
                ' and the plain name is used.
                Dim Lertotal As String = My.Computer.FileSystem.ReadAllText(PastaLocalBamsaoIdioma).Replace("portugues-brasil.xml", Idiomas._Novo & TotaldeNovos & ".xml").Replace("Portugues BR", Idiomas._Novo & TotaldeNovos).Replace("PT-BR", "XX")
                ' String.Replace is ordinal and ignores Option Compare Text. It replaces every
                ' remaining "BR" that stands as a whole word; words containing it are kept.
                Dim replaceText As String = System.Text.RegularExpressions.Regex.Replace(Lertotal, "\bBR\b", "XX")
                ' The append flag creates the file, since the name chosen above does not exist
                ' yet.
                My.Computer.FileSystem.WriteAllText(PastaLocalNovoNome, replaceText, True)
                CarregarIdiomas()
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the focused language after confirmation. When IsFileInUse returns true, nothing is
    ''' deleted and no message is shown.
    ''' </summary>
    Private Sub BtnExcluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcluir.Click
        Dim Sucesso As Boolean = False
        Try
            If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaExcluir & "?", True, True, "", My.Resources.ajuda, 314, 133, "finalizar") = Windows.Forms.DialogResult.OK Then
                Dim TextoExcluir As String = Me.ListView1.Items(ListView1.FocusedItem.Index).SubItems(2).Text
                If IO.File.Exists(TextoExcluir) Then
                    If IsFileInUse(TextoExcluir) Then
                        Sucesso = False
                    Else
                        ' Opening with FileShare.None fails if another handle is open on the file;
                        ' that exception goes to the Catch, is logged, and nothing is deleted.
                        Dim fs As FileStream = File.Open(TextoExcluir, FileMode.Open, FileAccess.Read, FileShare.None)
                        fs.Close()
                        fs.Dispose()
                        fs = Nothing
                        Sucesso = True
                    End If
                    If Sucesso Then
                        Me.DataGridView1.DataSource = Nothing
                        Me.DataGridView1.Rows.Clear()
                        Me.DataGridView1.Refresh()
                        ' The grid is cleared first so it doesn't show a deleted file. The file
                        ' goes to the Recycle Bin, only error dialogs are shown, and cancelling
                        ' the operation raises an exception that the Catch logs.
                        My.Computer.FileSystem.DeleteFile(TextoExcluir, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                        CarregarIdiomas()
                    End If
                Else
                    Funcoes.TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._ArquivoNaoExiste, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                End If
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    Private Sub BtnProcurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProcurar.Click
        ' Case-insensitive substring search on the origin column. It always scans from the top and
        ' stops at the first hit, so searching again for the same text selects the same row.
        Dim Procurar As String = Me.TxtTexto.Text.Trim.ToLower
        If Procurar = "" Then
            Exit Sub
        End If
        Dim Achou As Integer = -1
        ' Full-row selection so the found row is highlighted across both columns.
        Me.DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Try
            For Each dr As DataGridViewRow In Me.DataGridView1.Rows
                If dr.Cells("origem").Value.ToString.ToLower.Contains(Procurar) Then
                    Achou = dr.Index
                    Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(Achou).Cells(0)
                    Me.DataGridView1.Rows(Me.DataGridView1.CurrentCell.RowIndex).Selected = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    Private Sub TxtTexto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTexto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the search box runs the same search as the button.
            Me.BtnProcurar.PerformClick()
        End If
    End Sub

    Private Sub DataGridView1_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        ' SetToolTip applies to the whole grid control, so the hint set while hovering over an
        ' origin cell from row 9 on, in a non-base file, stays for the other cells as well.
        If e.ColumnIndex = 0 And Not lblArquivo.Text.ToLower.Contains("portugues-brasil.xml") Then
            If e.RowIndex >= 9 And e.ColumnIndex = 0 Then
                ToolTip1.SetToolTip(Me.DataGridView1, Idiomas._CliqueTagEditar)
            End If
        End If
    End Sub

End Class
