Imports System.IO
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' Preferences, language, maintenance grid, import/export, compacting and closing: one test a job,
''' each through the program's own code on its own temporary copy of the data (under Xvfb).
''' </summary>
<Collection("Preferencias")>
Public Class PreferenciasTests
    Implements IDisposable

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "sybevan-pref-" & Guid.NewGuid().ToString("N"))
    ''' <summary>Answers for the modal windows the program opens (default OK).</summary>
    Private ReadOnly Respostas As New Queue(Of DialogResult)
    Private ReadOnly Vistas As New HashSet(Of Form)
    Private ReadOnly Relogio As New Timer With {.Interval = 50}
    Private ReadOnly Estado As New EstadoDoPrograma(ComIdiomas:=True)

    ''' <summary>
    ''' A fresh database, INI files and language files in a temporary folder; the language files
    ''' shipped beside the program are also where the program looks for them (its start folder).
    ''' </summary>
    Public Sub New()
        Dim Enviados As String = Path.Combine(Path.GetDirectoryName(GetType(PreferenciasTests).Assembly.Location), "idiomas")
        Directory.CreateDirectory(Path.Combine(Pasta, "idiomas"))
        For Each Arquivo In Directory.GetFiles(Enviados)
            File.Copy(Arquivo, Path.Combine(Pasta, "idiomas", Path.GetFileName(Arquivo)))
        Next
        Licensas.ArquivoINI = Path.Combine(Pasta, "sybevan.ini")
        bancodedados.ArquivoBancoDadosRemoto = Path.Combine(Pasta, "remoto.ini")
        bancodedados.cBancoDados = Path.Combine(Pasta, "banco.sybevan")
        bancodedados.cBancoDadosNovo = Path.Combine(Pasta, "novo_banco.sybevan")
        bancodedados.CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & bancodedados.cBancoDados & ";Jet OLEDB:Engine Type=5"
        bancodedados.CONNECTION_STRING_NOVO = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & bancodedados.cBancoDadosNovo & ";Jet OLEDB:Engine Type=5"
        bancodedados.CheckBancoDados(bancodedados.cBancoDados)
        bancodedados.SalvarConfiguracoesCampos("IdiomaPadrao", Path.Combine(Pasta, "idiomas", "portugues-brasil.xml"))
        SYBEVAN.Idiomas.Traduzir()
        AddHandler Relogio.Tick, AddressOf Responder
        Relogio.Start()
    End Sub

    Private Sub Responder(sender As Object, e As EventArgs)
        For Each Janela In Application.OpenForms.Cast(Of Form).ToList()
            If Pronta(Janela) AndAlso Vistas.Add(Janela) Then
                Janela.DialogResult = If(Respostas.Count > 0, Respostas.Dequeue(), DialogResult.OK)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Relogio.Dispose()
        Estado.Dispose()
        Try
            Directory.Delete(Pasta, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Calls a form's private event handler as its control would.</summary>
    Private Shared Sub Clicar(Formulario As Object, Nome As String, Optional Argumentos As EventArgs = Nothing)
        Formulario.GetType().GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Formulario, New Object() {Formulario, If(Argumentos, EventArgs.Empty)})
    End Sub

    ''' <summary>The groups the program lists (title and id), as its group combo gets them.</summary>
    Private Shared Function Grupos() As Dictionary(Of String, Integer)
        Dim Combo As New ComboBox()
        bancodedados.MostrarGrupos(Combo)
        Return Combo.Items.Cast(Of ComboTagLista).Where(Function(g) g.Name <> "").ToDictionary(Function(g) g.Name, Function(g) CInt(g.ItemData))
    End Function

    <Fact>
    Public Sub PreferenciasCarregamSalvamECopiam()
        bancodedados.SalvarConfiguracoesCampos("Historico", "1")
        bancodedados.SalvarConfiguracoesCampos("ProgramaTelnet", "/usr/bin/telnet")
        Using Preferencias As New FrmPrefrencias()
            Preferencias.Show()
            Assert.True(Preferencias.chkHistorico.Checked)
            Assert.Equal("/usr/bin/telnet", Preferencias.txtTelnet.Text)
            ' The online copy sits behind the cloud licence, which stays closed.
            Assert.False(Preferencias.chkCopiaOnline.Enabled)
            Assert.Equal("Portugues BR", Preferencias.cbmIdioma.Text)

            ' Backup: the folder is picked in the folder dialog (it opens at the typed folder and is
            ' answered OK); the gzip copy and readme land in it, and the folder is kept as picked.
            Dim Copias As String = Path.Combine(Pasta, "Copias")
            Directory.CreateDirectory(Copias)
            Preferencias.txtDestinoCopia.Text = Copias
            Clicar(Preferencias, "btnProcurarCopia_Click")
            Clicar(Preferencias, "btnCopiaSeguranca_Click")
            Dim Zip = Directory.GetFiles(Copias, "bkp_sybevan_*.sybevan.zip").Single()
            Using Gz As New IO.Compression.GZipStream(File.OpenRead(Zip), IO.Compression.CompressionMode.Decompress), Copia As New MemoryStream()
                Gz.CopyTo(Copia)
                Assert.Equal(New FileInfo(bancodedados.cBancoDados).Length, Copia.Length)
                Assert.Equal("SQLite format 3", Text.Encoding.ASCII.GetString(Copia.ToArray(), 0, 15))
            End Using
            Assert.Single(Directory.GetFiles(Copias, "leiame_sybevan_*.txt"))
            Using Outra As New FrmPrefrencias()
                Outra.Show()
                Assert.Equal(Copias & Path.DirectorySeparatorChar, Outra.txtDestinoCopia.Text)
            End Using

            ' Save: every setting back to configuracoes, the remote path to remoto.ini and the
            ' .sql association to Mono's registry. "Exit now?" is answered No.
            Preferencias.chkHistorico.Checked = False
            Preferencias.chkMinimizar.Checked = True
            Preferencias.RbMai.Checked = True
            Preferencias.ChkAssociar.Checked = True
            Preferencias.txtBancoDados.Text = Path.Combine(Pasta, "remoto", "banco.sybevan")
            Respostas.Enqueue(DialogResult.OK)
            Respostas.Enqueue(DialogResult.Cancel)
            Clicar(Preferencias, "BtnSalvar_Click")
        End Using
        bancodedados.ConsultarConfiguracoes()
        Assert.False(bancodedados.Historico)
        Assert.True(bancodedados.Minimizar)
        Assert.Equal(1, bancodedados.FormatoLetra)
        Assert.Equal("PT-BR", bancodedados.SiglaIdioma)
        Assert.Equal(Path.Combine(Pasta, "remoto", "banco.sybevan"), modINI.ReadIni(bancodedados.ArquivoBancoDadosRemoto, "Configuracoes", "BancoDadosRemoto", ""))
        Assert.Equal("True", modINI.ReadIni(Licensas.ArquivoINI, "SQL", "AssociarSQL", ""))
        Using Chave = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".sql")
            Assert.Equal("SYBEVANSql", Chave.GetValue(""))
        End Using
    End Sub

    <Fact>
    Public Sub TrocaDeIdiomaTraduzOsFormularios()
        Using Finalizar As New FrmFinalizar()
            Finalizar.lblAcao.Text = "sair"
            Finalizar.Show()
            Assert.Equal("&Sim", Finalizar.btnSim.Text)
        End Using
        Dim Ingles As String = Path.Combine(Pasta, "idiomas", "english.xml")
        Dim Tela = SYBEVAN.My.MyProject.Forms.FrmTelaInicial
        Tela.ExecutaMenuIdiomaClick(New ToolStripMenuItem With {.Text = "English", .Tag = Ingles}, EventArgs.Empty)
        Try
            Assert.Equal(Ingles, SYBEVAN.Idiomas._IdiomaPadrao)
            bancodedados.ConsultarConfiguracoes()
            Assert.Equal("EN", bancodedados.SiglaIdioma)
            Using Finalizar As New FrmFinalizar()
                Finalizar.lblAcao.Text = "sair"
                Finalizar.Show()
                Assert.Equal("&Yes", Finalizar.btnSim.Text)
                Assert.Equal("Do you want to close the application?", Finalizar.lblMensagem.Text)
            End Using
            Using Preferencias As New FrmPrefrencias()
                Preferencias.Show()
                Assert.Equal("English", Preferencias.cbmIdioma.Text)
                Assert.Equal("Exit the program without asking", Preferencias.chkSair.Text)
            End Using
            ' The main window's own texts and menus, the play-list menu among them.
            Assert.Equal("Device list", Tela.lblListaComputadores.Text)
            Assert.Equal("Preferences", Tela.btnConfigPreferencias.Text)
            Assert.Equal("Stop", Tela.BtnParar.Text)
        Finally
            ' The program's messages go back to Portuguese for the tests after this one.
            Tela.ExecutaMenuIdiomaClick(New ToolStripMenuItem With {.Text = "Portugues Brasil", .Tag = Path.Combine(Pasta, "idiomas", "portugues-brasil.xml")}, EventArgs.Empty)
        End Try
    End Sub

    <Fact>
    Public Sub ManutencaoListaEImprime()
        Assert.True(bancodedados.SalvarGrupos(New Form(), "Servidores", "novo"))
        Dim Grupo As Integer = Grupos()("Servidores")
        Assert.True(bancodedados.SalvarEquipamentos(Grupo, "computadores", "", "127.0.0.1", "3389", "Local"))
        Using Manutencao As New FrmManutencaoConexoes()
            Manutencao.Show()
            Dim Item = Manutencao.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text.EndsWith(" - Servidores"))
            Item.Selected = True
            Item.Focused = True
            Clicar(Manutencao, "ListView1_MouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
            Assert.Equal("Local", Manutencao.ListView1.Items.Cast(Of ListViewItem).Single().Text)
            Clicar(Manutencao, "BtnPrevisualizar_Click")
            Assert.True(Manutencao.PainelImpressora.Visible)
            Dim Impressora = CType(GetType(FrmManutencaoConexoes).GetField("_listViewPrinter1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Manutencao), BrightIdeasSoftware.ListViewPrinter)
            Assert.Equal("SYBEVAN - " & Manutencao.LblNomeGrupo.Text, Impressora.Header)
        End Using
    End Sub

    <Fact>
    Public Sub ManutencaoRenomeiaGrupoEDispositivoNoLugar()
        Assert.True(bancodedados.SalvarGrupos(New Form(), "Servidores", "novo"))
        Dim Grupo As Integer = Grupos()("Servidores")
        Assert.True(bancodedados.SalvarEquipamentos(Grupo, "computadores", "", "127.0.0.1", "3389", "Local"))
        Using Manutencao As New FrmManutencaoConexoes()
            Manutencao.Show()
            ' As F2 and typing a new name do: the focused item's label edit ends with the new name.
            Dim Renomear = Sub(Item As ListViewItem, Nome As String)
                               Item.Selected = True
                               Item.Focused = True
                               Clicar(Manutencao, "ListView1_AfterLabelEdit", New LabelEditEventArgs(Item.Index, Nome))
                           End Sub
            Renomear(Manutencao.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text.EndsWith(" - Servidores")), "Filial")
            Clicar(Manutencao, "ListView1_MouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
            Renomear(Manutencao.ListView1.Items.Cast(Of ListViewItem).Single(), "Banco")
        End Using
        Assert.Equal(Grupo, Grupos()("Filial"))
        Using Manutencao As New FrmManutencaoConexoes()
            Manutencao.Show()
            Dim Filial = Manutencao.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text.EndsWith(" - Filial"))
            Filial.Selected = True
            Filial.Focused = True
            Clicar(Manutencao, "ListView1_MouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
            Assert.Equal("Banco", Manutencao.ListView1.Items.Cast(Of ListViewItem).Single().Text)
        End Using
    End Sub

    <Fact>
    Public Sub ImportaXmlDepoisDeCsvNaMesmaJanela()
        Dim Csv As String = Path.Combine(Pasta, "grupos.csv")
        Dim Xml As String = Path.Combine(Pasta, "grupos.xml")
        File.WriteAllText(Csv, "id;titulo;grupoprincipal;tipo" & vbLf & "0;Do CSV;0;conexoes" & vbLf)
        File.WriteAllText(Xml, "<GRUPOS><GRUPO><id>0</id><titulo>Do XML</titulo><grupoprincipal>0</grupoprincipal><tipo>conexoes</tipo></GRUPO></GRUPOS>")
        ' A warning list (none is due: the grid's empty new row is no row of the file) is read in
        ' the same tick that answers it, before it closes.
        Dim Avisos As New List(Of String)
        Dim Ler As EventHandler = Sub() Avisos.AddRange(Application.OpenForms.OfType(Of FrmMensagemAviso).SelectMany(Function(m) m.ListBox1.Items.Cast(Of String)))
        RemoveHandler Relogio.Tick, AddressOf Responder
        AddHandler Relogio.Tick, Ler
        AddHandler Relogio.Tick, AddressOf Responder
        Using Importar As New FrmImportar()
            Importar.rbGrupos.Checked = True
            Importar.Show()
            For Each Arquivo In {Csv, Xml}
                Importar.rbCSV.Checked = Arquivo Is Csv
                Importar.rbXML.Checked = Arquivo Is Xml
                Importar.txtOrigem.Text = Arquivo
                Clicar(Importar, "BtnValidar_Click")
                Clicar(Importar, "BtnImportar_Click")
            Next
        End Using
        Assert.Contains("Do CSV", Grupos().Keys)
        Assert.Contains("Do XML", Grupos().Keys)
        Assert.Empty(Avisos)
    End Sub

    <Fact>
    Public Sub ExportaEImportaGrupos()
        Assert.True(bancodedados.SalvarGrupos(New Form(), "Impressoras do andar", "novo"))
        ' The folder is picked in the folder dialog, which opens at the saved export folder.
        Dim Destino As String = Path.Combine(Pasta, "Exportar")
        Directory.CreateDirectory(Destino)
        bancodedados.SalvarConfiguracoesCampos("PastaExportar", Destino)
        Using Exportar As New FrmExportar()
            Exportar.Show()
            Clicar(Exportar, "BtnProcurarPasta_Click")
            Destino = Exportar.txtDestinoExportar.Text
            Exportar.ckListaTabelas.SetItemChecked(Exportar.ckListaTabelas.Items.IndexOf("GRUPOS"), True)
            ' "Web" stays behind the licence check: without a registered key nothing is exported.
            Exportar.RbWeb.Checked = True
            Clicar(Exportar, "BtnExportar_Click")
            Assert.Empty(Directory.GetFiles(Destino))
            For Each Formato In {Exportar.rbCSV, Exportar.rbXML, Exportar.rbHtml, Exportar.rbExcel}
                Formato.Checked = True
                Clicar(Exportar, "BtnExportar_Click")
            Next
        End Using
        Assert.Contains("Impressoras do andar", File.ReadAllText(Destino & "GRUPOS.html"))

        ' A fresh database takes the groups back from each exported file.
        For Each Arquivo In {"GRUPOS.csv", "GRUPOS.xml", "GRUPOS.xlsx"}
            Using Outro As New PreferenciasTests()
                Using Importar As New FrmImportar()
                    Importar.rbGrupos.Checked = True
                    Importar.rbCSV.Checked = Arquivo.EndsWith(".csv")
                    Importar.rbXML.Checked = Arquivo.EndsWith(".xml")
                    Importar.rbExcel.Checked = Arquivo.EndsWith(".xlsx")
                    Importar.Show()
                    Importar.txtOrigem.Text = Destino & Arquivo
                    Clicar(Importar, "BtnValidar_Click")
                    Assert.True(Importar.btnImportar.Enabled, Arquivo)
                    Clicar(Importar, "BtnImportar_Click")
                End Using
                Assert.Contains("Impressoras do andar", Grupos().Keys)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CompactarMantemOsDados()
        Assert.True(bancodedados.SalvarGrupos(New Form(), "Antes de compactar", "novo"))
        bancodedados.CompactarBanco(0)
        Assert.False(File.Exists(bancodedados.cBancoDadosNovo))
        Assert.Contains("Antes de compactar", Grupos().Keys)
    End Sub

    <Fact>
    Public Sub FecharMinimizaOuPerguntaEGuardaAJanela()
        ' The confirmation's "don't ask again" box saves Finalizar.
        Using Finalizar As New FrmFinalizar()
            Finalizar.lblAcao.Text = "sair"
            Finalizar.Show()
            Finalizar.chkMostrar.Checked = True
            Clicar(Finalizar, "BtnOk_Click")
        End Using
        bancodedados.ConsultarConfiguracoes()
        Assert.True(bancodedados.Finalizar)

        ' With "minimize on close" on, closing keeps the window and minimizes it. The window is
        ' not shown: Xvfb has no window manager, so a shown window would report Normal.
        bancodedados.SalvarConfiguracoesCampos("Minimizar", "1")
        Using Tela As New FrmTelaInicial()
            Dim Fechando As New FormClosingEventArgs(CloseReason.UserClosing, False)
            Tela.GetType().GetMethod("FrmTelaInicial_FormClosing", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Tela, New Object() {Tela, Fechando})
            Assert.True(Fechando.Cancel)
            Assert.Equal(FormWindowState.Minimized, Tela.WindowState)
        End Using

        ' The size kept in the INI on the confirmed close comes back when the window opens.
        modINI.WriteIni(Licensas.ArquivoINI, "TeleInicial", "WindowState", "0")
        modINI.WriteIni(Licensas.ArquivoINI, "TeleInicial", "Width", "900")
        modINI.WriteIni(Licensas.ArquivoINI, "TeleInicial", "Height", "650")
        Using Nova As New FrmTelaInicial()
            Nova.Show()
            Assert.Equal(FormWindowState.Normal, Nova.WindowState)
            Assert.Equal(New Drawing.Size(900, 650), Nova.Size)
        End Using
    End Sub

End Class
