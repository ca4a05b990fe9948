' Loads the preferences form from an INI file, from the configuracoes row with ID 1 and from the
' nuvem rows with IDs 2 and 5, then sets checkboxes, language details, cloud credential fields and
' license-gated tabs. The other handlers let the user pick folders and a program, switch language,
' and make a backup. Load sets the shared values SiglaIdioma, Linguagem, Caminho and FormatoLetra,
' which the help-text and language handlers read later. The backup handler copies the database
' file, writes a text log beside it, gzips the copy, deletes the plain copy and can upload the
' compressed file. Option Compare Text makes the = string checks here case-insensitive.
Option Compare Text
Imports System.IO
Imports System.IO.File
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Text
Partial Public Class FrmPrefrencias
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Translation runs before the database values are applied, so any caption set later in this
    ''' method replaces the translated one. The Try block has no Catch, so a database error leaves
    ''' Load, but the Finally still closes the connection.
    ''' </summary>
    Private Sub FrmPrefrencias_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ativa associar sql
        Dim resultado As Boolean
        ' The INI value defaults to False when the key is absent.
        resultado = ReadIni(ArquivoINI, "SQL", "AssociarSQL", False)
        ChkAssociar.Checked = resultado

        ' These three calls translate the panel, the list view and the form itself from the
        ' default language file; the quota labels below then take fixed keys from the "geral"
        ' section.
        TraduzirTextos(_IdiomaPadrao, "preferencias", Me, Panel2)
        TraduzirTextosTree(_IdiomaPadrao, "preferencias", Me, ListView1)
        TraduzirTextosFormulario(_IdiomaPadrao, "preferencias", Me)
        Me.LblTotalQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10012")
        Me.LblUsedQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10013")
        Me.LblAvailableQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10014")

        ' The combo is filled before the stored language title is assigned further down.
        PopularIdiomasCombo()

        'menu ajuda
        HelpProvider1.HelpNamespace = Application.StartupPath & "\Ajuda.chm"

        ' The help text stays hidden unless the program path checked later matches.
        Me.rtbSobreTelnet.Visible = False

        Dim conn As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim strSql As String = ""

        Try
        conn.Open()

        ' Only row ID 1 is read. If several rows matched, the last one would win; if none match,
        ' the controls keep their designer values.
        strSql = "SELECT * FROM configuracoes WHERE ID = 1"
        Dim cmd As OleDbCommand = New OleDbCommand(strSql, conn)
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        Do While dr.Read
            txtDestinoImagem.Text = dr("PastaImagens").ToString
            ' Each flag column counts as true only when its text is exactly "1"; any other value,
            ' including a database null, unchecks the box.
            chkHistorico.Checked = IIf(dr("Historico").ToString = "1", True, False)
            chkMinimizaLista.Checked = IIf(dr("MinimizaLista").ToString = "1", True, False)
            chkMinimizar.Checked = IIf(dr("Minimizar").ToString = "1", True, False)
            chkSair.Checked = IIf(dr("Finalizar").ToString = "1", True, False)

            chkFecharGuiaBotaoMeio.Checked = IIf(dr("FecharGuiaBotaoMeio").ToString = "1", True, False)
            chkMostrarEnderecoTitulo.Checked = IIf(dr("MostrarEnderecoGuia").ToString = "1", True, False)
            chkMostrarLocalizacaoTitulo.Checked = IIf(dr("MostrarLocalizacaoTitulo").ToString = "1", True, False)
            chkMostrarNovidades.Checked = IIf(dr("MostrarNovidades").ToString = "1", True, False)

            ChkAtualizarJanelasAtivas.Checked = IIf(dr("AtualizarJanelasAtivas").ToString = "1", True, False)

            ChkExecutaConsultaSQL.Checked = IIf(dr("ExecutaConsultaSQL").ToString = "1", True, False)

            ChkMostrarPlayer.Checked = IIf(dr("MostrarPlayer").ToString = "1", True, False)
            ChkMostrarProgramas.Checked = IIf(dr("MostrarProgramas").ToString = "1", True, False)
            ChkMostrarAtalhos.Checked = IIf(dr("MostrarAtalhos").ToString = "1", True, False)
            ChkMostrarIdioma.Checked = IIf(dr("MostrarIdioma").ToString = "1", True, False)

            chkEntrarLogin.Checked = IIf(dr("conectar").ToString = "1", True, False)

            txtDestinoCopia.Text = dr("PastaBackup").ToString

            ' The stored BackupOnline value is shown only with the lCloudSYBEVAN license. Without it
            ' the box is forced off and locked.
            If Licensas.lCloudSYBEVAN = True Then
                chkCopiaOnline.Checked = IIf(dr("BackupOnline").ToString = "1", True, False)
                chkCopiaOnline.Enabled = True
            Else
                chkCopiaOnline.Checked = False
                chkCopiaOnline.Enabled = False
            End If


            txtTelnet.Text = dr("ProgramaTelnet").ToString
            txtDestinoExportar.Text = dr("PastaExportar").ToString

            chkOnline.Checked = IIf(dr("VerificarOnline").ToString = "1", True, False)

            ' SiglaIdioma and Linguagem both get the stored language code, and Caminho gets the
            ' IdiomaPadrao column.
            SiglaIdioma = dr("SiglaIdioma").ToString
            Linguagem = SiglaIdioma
            cbmIdioma.Text = dr("TituloIdioma").ToString
            Caminho = dr("IdiomaPadrao").ToString

            FormatoLetra = dr("FormatoLetra")

        Loop

        ' FormatoLetra keeps the value from the last row read, and the sample label is reformatted
        ' with it.
        LblFormato.Text = FormatoLetra

        LblExemplo.Text = FormatarTexto(LblExemplo.Text, FormatoLetra)

        ' Codes 0 to 3 each select one radio button; any other code leaves all four as they were.
        If FormatoLetra = 0 Then
            RbNormal.Checked = True
        ElseIf FormatoLetra = 1 Then
            RbMai.Checked = True
        ElseIf FormatoLetra = 2 Then
            RbMin.Checked = True
        ElseIf FormatoLetra = 3 Then
            RbCapTudo.Checked = True
        End If

        ' When no language title is stored, the title and code come from the default language file
        ' instead.
        If cbmIdioma.Text = "" Then
            cbmIdioma.Text = LocalizarIdioma(_IdiomaPadrao, "title")
            SiglaIdioma = LocalizarIdioma(_IdiomaPadrao, "key")
            Linguagem = SiglaIdioma

        End If

        ' The first reader is closed before the next command runs on the same open connection.
        dr.Close()

        strSql = "SELECT * FROM nuvem WHERE ID = 2"
        Dim cmd2 As OleDbCommand = New OleDbCommand(strSql, conn)
        Dim dr2 As OleDbDataReader = cmd2.ExecuteReader
        ' The registration key is read once, before the loop, and is the fallback for the row's
        ' "chave" column.
        Dim sRKey As String = ReadIni(SYBEVAN.Perfil, "Registro", "SRKey", "")
        Do While dr2.Read
            ' IIf evaluates both arguments, so the INI read and both DecryptData calls on these
            ' lines run whatever the null test gives; an error in either branch throws.
            TxtCloudSYBEVANUsuario.Text = IIf(IsDBNull(dr2("usuario")) = True, ReadIni(SYBEVAN.Perfil, "Registro", "email", ""), dr2("usuario").ToString)
            TxtCloudSYBEVANSenha.Text = IIf(IsDBNull(dr2("senha")) = True, "", DecryptData(dr2("senha").ToString))
            TxtCloudSYBEVANChave.Text = IIf(IsDBNull(dr2("chave")) = True, DecryptData(sRKey), DecryptData(dr2("chave").ToString))
        Loop
        dr2.Close()
        cmd2 = Nothing

        strSql = "SELECT * FROM nuvem WHERE ID = 5"
        Dim cmd3 As OleDbCommand = New OleDbCommand(strSql, conn)
        Dim dr3 As OleDbDataReader = cmd3.ExecuteReader
        Do While dr3.Read
            ' Row ID 5 fills the second provider's fields; its password is decrypted, but
            ' RecoveryKey is shown as stored.
            TxtCloudMegaUsuario.Text = IIf(IsDBNull(dr3("usuario")) = True, "", dr3("usuario").ToString)
            TxtCloudMegaSenha.Text = IIf(IsDBNull(dr3("senha")) = True, "", DecryptData(dr3("senha").ToString))
            TxtMegaRecoveryKey.Text = IIf(IsDBNull(dr3("RecoveryKey")) = True, "", dr3("RecoveryKey").ToString)
        Loop
        dr3.Close()
        cmd3 = Nothing


        Finally
            conn.Close()
        End Try

        ' If any of the three fields is empty, the user may edit them and the save button gets Tag
        ' 10063; otherwise they are read-only and the Tag is 10061.
        If Me.TxtCloudMegaUsuario.Text = "" Or Me.TxtCloudMegaSenha.Text = "" Or Me.TxtMegaRecoveryKey.Text = "" Then
            Me.BtnMegaInfo.Enabled = False
            Me.TxtCloudMegaUsuario.ReadOnly = False
            Me.TxtCloudMegaSenha.ReadOnly = False
            Me.BtnSalvarMega.Tag = 10063
        Else
            Me.BtnMegaInfo.Enabled = True
            Me.TxtCloudMegaUsuario.ReadOnly = True
            Me.TxtCloudMegaSenha.ReadOnly = True
            Me.BtnSalvarMega.Tag = 10061
        End If
        ' The Tag is used as the key for the button caption in the "preferencias" section, so
        ' caption and Tag always match.
        Me.BtnSalvarMega.Text = LerArquivoXML(_IdiomaPadrao, "preferencias", Me.BtnSalvarMega.Tag)


        ' This repeats the license gate outside the reader loop, so it also applies when no
        ' configuracoes row was read.
        If Licensas.lCloudSYBEVAN = False Then
            chkCopiaOnline.Checked = False
            chkCopiaOnline.Enabled = False
        Else
            chkCopiaOnline.Enabled = True
        End If

        'alterar os controles
        If txtTelnet.Text.ToLower.Contains("putty") Then
            Me.rtbSobreTelnet.Visible = True
            Dim sPutty As String = ""

            ' Only the "EN" code picks the English help file; "PT-BR" and any other code get the
            ' Portuguese one.
            If SiglaIdioma = "PT-BR" Then
                sPutty = "\putty-pt.txt"
            ElseIf SiglaIdioma = "EN" Then
                sPutty = "\putty-en.txt"
            Else
                sPutty = "\putty-pt.txt"
            End If
            Me.rtbSobreTelnet.Text = AbrirArquivoTexto(sPutty)
            Me.rtbSobreTelnet.DetectUrls = True
        Else
            Me.rtbSobreTelnet.Visible = False
        End If


        ' Without a default language file, fixed details are shown and the flag is chosen by the
        ' combo title. With a file, the flag list is searched for the icon name it names.
        If System.IO.File.Exists(_IdiomaPadrao) = False Then
            txtAutor.Text = "Carlos Mendes"
            txtData.Text = "07-05-2016"
            txtVersao.Text = "1.0.1"
            If cbmIdioma.Text = "Portugues Brasil" Then
                picImagem.Image = My.Resources.br
                txtIdioma.Text = "Portugues Brasil"
                lblSigla.Text = "PT-BR"
            Else
                picImagem.Image = My.Resources.us
                txtIdioma.Text = "English"
                lblSigla.Text = "EN"

            End If
        Else
            Dim Index As Integer = 0
            ' Index counts in step with the keys, so Images(Index) returns the image at the
            ' position of the matched key; the first key that contains the icon name wins.
            For Each cv As String In ListaImagemFlags.Images.Keys


                Dim strFind As String = LerArquivoXML(_IdiomaPadrao, "idioma", "icon")

                If cv.ToLower.Contains(strFind.ToLower) Then
                    picImagem.Image = ListaImagemFlags.Images(Index)
                    Exit For
                End If
                Index = Index + 1
            Next

        End If
        BtnSalvar.Enabled = True
        lblArquivoIdioma.Visible = False
        lblSigla.Visible = False

        ' The remote database name comes from its own INI file, not from the configuracoes table.
        txtBancoDados.Text = ReadIni(ArquivoBancoDadosRemoto, "Configuracoes", "BancoDadosRemoto", "")
        MyToolTip.SetToolTip(txtBancoDados, _InformeBancoDados)
        Me.LabelLinkRegistro.Visible = False

        ' The users tab is filled only for an administrator; for anyone else it is disabled and
        ' left empty.
        If AdministradorLogado = True Then
            TabPageUsuario.Enabled = True
            ListarUsuarios(Me, ListView1)
        Else
            TabPageUsuario.Enabled = False
        End If
        ' Both tab controls reopen on their first page every time the form loads.
        Me.MetroTabControl1.SelectedIndex = 0

        Me.MetroTabControl2.SelectedIndex = 0

        ' Each cloud provider tab is enabled exactly when its license flag is set.
        Me.MTPMegaUpload.Enabled = Licensas.lCloudMega
        Me.MTPGoogleDrive.Enabled = Licensas.lCloudGoogle
        Me.MTPAmazonDrive.Enabled = Licensas.lCloudAmazon
        Me.MTPDropbox.Enabled = Licensas.lCloudDropbox
        Me.MTPSybevanDrive.Enabled = Licensas.lCloudSYBEVAN
        Me.MTPOneDrive.Enabled = Licensas.lCloudOneDrive

        If Licensas.lCloudSYBEVAN = True Then
        End If
        If Licensas.lCloudAmazon = True Then
            Me.MTPAmazonDrive.Enabled = True
            Licensas.lCloudAmazon = True
        ElseIf Licensas.lCloudDropbox = True Then
            Me.MTPDropbox.Enabled = True
            Licensas.lCloudDropbox = True

        ElseIf Licensas.lCloudGoogle = True Then
            Me.MTPGoogleDrive.Enabled = True
            Licensas.lCloudGoogle = True

        ElseIf Licensas.lCloudSYBEVAN = True Then
            Me.MTPSybevanDrive.Enabled = True
            Licensas.lCloudSYBEVAN = True
        ElseIf Licensas.lCloudMega = True Then
            Me.MTPMegaUpload.Enabled = True
            Licensas.lCloudMega = True
        ElseIf Licensas.lCloudOneDrive = True Then
            Me.MTPOneDrive.Enabled = True
            Licensas.lCloudOneDrive = True
        End If

        ' Every action and provider button goes through ThemeBotoes with the same False argument.
        ThemeBotoes(Me.btnNovo, False)
        ThemeBotoes(Me.btnAlterar, False)
        ThemeBotoes(Me.btnExcluir, False)
        ThemeBotoes(Me.btnBloquear, False)

        ThemeBotoes(Me.BtnSybevanInfo, False)
        ThemeBotoes(Me.BtnMegaInfo, False)
        ThemeBotoes(Me.BtnGoogleVerificar, False)
        ThemeBotoes(Me.BtnGoogleAtivar, False)
        ThemeBotoes(Me.BtnAtivarAmazon, False)
        ThemeBotoes(Me.BtnAtivarDropbox, False)
        ThemeBotoes(Me.BtnAtivarOnedrive, False)

        ThemeBotoes(Me.btnCopiaSeguranca, False)
        ThemeBotoes(Me.btnExportarDados, False)

    End Sub

    ''' <summary>
    ''' An empty folder box starts the dialog from the Desktop; otherwise it starts from the typed
    ''' path.
    ''' </summary>
    Private Sub btnProcurarCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcurarCopia.Click
        FolderBrowserDialog1.Title = _SelecionePasta
        If txtDestinoCopia.Text.Trim = vbNullString Then
            FolderBrowserDialog1.RootFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            FolderBrowserDialog1.RootFolder = txtDestinoCopia.Text.Trim
        End If

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            ' File names are appended directly to this text later, so it must end with a separator.
            txtDestinoCopia.Text = FolderBrowserDialog1.SelectedPath & Path.DirectorySeparatorChar
        End If

    End Sub

    ''' <summary>
    ''' Assigning Checked in Load also raises this handler when the value changes. Checking the box
    ''' loads the remote file list only if a registration key exists; with no key the browser shows
    ''' a blank page. Unchecking hides the transferred-files group.
    ''' </summary>
    Private Sub chkCopiaOnline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCopiaOnline.CheckedChanged
        If chkCopiaOnline.Checked = True Then
            Dim sRKey As String = ReadIni(SYBEVAN.Perfil, "Registro", "SRKey", "")
            If sRKey <> "" Then
                ' A fixed action parameter. The key that follows is decrypted and then
                ' Base64-encoded for the query string.
                Dim d1 As String = "a=cGFzdGE="
                Dim d3 As String = "&k=" & EncodeBase64(DecryptData(sRKey))
                WebBrowser.Navigate(WebLinkSecure & d1 & d3)
                Me.gbArquivosTransferidos.Visible = True

            Else
                WebBrowser.Navigate("about:blank")

            End If

        Else
            Me.gbArquivosTransferidos.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' If the folder box is empty, only an error popup appears. Otherwise the database file is
    ''' copied, logged, compressed and, if chosen, uploaded.
    ''' </summary>
    Private Sub btnCopiaSeguranca_Click(sender As System.Object, ByVal e As System.EventArgs) Handles btnCopiaSeguranca.Click
        If txtDestinoCopia.Text.Trim = vbNullString Then
            Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _InformePastaDestino, "erro64x64")

        Else
            Dim origem, destino As String
            Dim dataHoraSalvar As Date = Date.Now
            ' The timestamp is the culture-dependent Date.ToString with slashes, spaces and colons
            ' removed. For a "dd/MM/yyyy HH:mm:ss" culture this gives "ddMMyyyyHHmmss"; any other
            ' separator stays in the file name.
            Dim dataAtual As String = dataHoraSalvar.ToString.Replace("/", "").Replace(" ", "").Replace(":", "")
            Dim log As StreamWriter
            Dim arquivolog As String = ""
            origem = cBancoDados
            ' The file names are joined straight onto the folder text, which relies on the
            ' trailing separator the browse button adds.
            destino = txtDestinoCopia.Text & "bkp_sybevan_" & dataAtual & ".sybevan"

            arquivolog = txtDestinoCopia.Text & "leiame_sybevan_" & dataAtual & ".txt"

            Try
                ' If the database file is missing, nothing is written and no popup is shown.
                If System.IO.File.Exists(origem) = True Then
                    ' The online-backup flag is saved before the copy starts, so it stays saved
                    ' even if a later step fails.
                    SalvarConfiguracoesCampos("BackupOnline", IIf(chkCopiaOnline.Checked = False, "0", "1"), 0, 1)

                    ' With UICancelOption.DoNothing, cancelling the copy does not throw here; the
                    ' ReadAllBytes call below then fails, and the Catch reports it.
                    FileIO.FileSystem.CopyFile(origem, destino, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)

                    ' StreamWriter overwrites any log file of the same name.
                    log = New StreamWriter(arquivolog)
                    log.WriteLine("===================================================================")
                    log.WriteLine("Log de Cópia de Segurança")
                    log.WriteLine(_NomeDoPrograma & " v." & Application.ProductVersion)
                    log.WriteLine("===================================================================")
                    log.WriteLine("Arquivo de segurança criado em " & dataHoraSalvar.ToString)
                    log.WriteLine("")
                    log.WriteLine("Para recuperar o arquivo, renomei-o para banco.sybevan e grave-o na pasta do aplicativo.")
                    log.WriteLine("")
                    log.WriteLine("Se seguiu a instalação padrão, o arquivo de banco de dados encontra-se em:")
                    log.WriteLine("C:\Users\seu.usuario\AppData\Local\VirtualStore\Program Files (x86)\Gerenciador de Conexão Remota")
                    log.WriteLine("")
                    log.WriteLine("Sugestões e reclamações envie um e-mail para contato@exemplo.example")
                    log.Close()

                    'zipar arquivos
                    Dim zippath As String = txtDestinoCopia.Text & "bkp_sybevan_" & dataAtual & ".zip"


                    ' The whole copy is read into memory before compressing.
                    Dim originalFileStream As Byte() = File.ReadAllBytes(destino)

                    ' The archive name is the copy's full name plus ".zip", and the file holds a
                    ' single GZip stream of the copy.
                    Dim barquivo As String = destino & ".zip"
                    Dim fileToCompress As FileStream = File.Create(barquivo)
                    ' leaveOpen is False, so closing compressionStream also flushes and closes the
                    ' file stream.
                    Dim compressionStream As System.IO.Compression.GZipStream = New System.IO.Compression.GZipStream(fileToCompress, System.IO.Compression.CompressionMode.Compress, False)

                    compressionStream.Write(originalFileStream, 0, originalFileStream.Length)
                    compressionStream.Close()

                    ' The uncompressed copy goes to the Recycle Bin; cancelling that prompt
                    ' throws, and the Catch reports it.
                    FileIO.FileSystem.DeleteFile(destino, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.ThrowException)

                    'download online
                    Dim sRKey As String = ReadIni(SYBEVAN.Perfil, "Registro", "SRKey", "")
                    ' VB's And evaluates both sides; the upload runs only when a key exists and
                    ' the online box is checked.
                    If sRKey <> "" And chkCopiaOnline.Checked = True Then
                        'ver se existe o arquivo
                        Dim d1 As String = "a=cGFzdGE="
                        Dim d3 As String = "&k=" & EncodeBase64(DecryptData(sRKey))
                        Dim Uri As String = WebLinkSecure & d1 & d3
                        Dim Req As System.Net.WebRequest
                        Dim Res As System.Net.WebResponse
                        Dim ResSt As IO.Stream
                        Dim Reader As IO.StreamReader
                        Dim strresultado As String = ""
                        ' The first request goes to the same listing URL the checkbox uses; its
                        ' whole body is read as text and compared, lowercased, with three fixed
                        ' words.
                        Req = System.Net.WebRequest.Create(Uri)
                        Res = Req.GetResponse
                        ResSt = Res.GetResponseStream
                        Reader = New IO.StreamReader(ResSt)
                        '
                        strresultado = Reader.ReadToEnd
                        Reader.Close()
                        Res.Close()
                        '
                        If strresultado.ToLower = "done" Then

                        ElseIf strresultado.ToLower = "erro" Then

                        ElseIf strresultado.ToLower = "existe" Then


                        End If

                        Dim sFile As String = barquivo
                        Dim strResponse As String
                        Dim webLink As String

                        ' WebClient.UploadFile posts the compressed file to the URL with the
                        ' second action parameter, and the reply bytes are decoded as ASCII.
                        Using client As New System.Net.WebClient()
                            d1 = "a=dHJhbnNmZXJpcg=="
                            d3 = "&k=" & EncodeBase64(DecryptData(sRKey))
                            Dim responseBytes As Byte() = client.UploadFile(WebLinkSecure & d1 & d3, sFile)
                            strResponse = System.Text.Encoding.ASCII.GetString(responseBytes)
                        End Using
                        '
                        'cria um link de download
                        d1 = "a=cGFzdGE="
                        ' The browser is then pointed back at the listing URL.
                        d3 = "&k=" & EncodeBase64(DecryptData(sRKey))
                        webLink = WebLinkSecure & d1 & d3
                        '
                        WebBrowser.Navigate(webLink)
                        '

                    End If

                    ' The folder is saved only after a successful copy.
                    SalvarConfiguracoesCampos("PastaBackup", txtDestinoCopia.Text, 0, 1)
                    ' The success popup appears only after every step above has finished without
                    ' an exception.
                    Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _ArquivoCopiado, "confirmar64x64")

                End If

            Catch arx As Exception
                ' Any exception is logged and shown; steps already done, such as the saved flag,
                ' the copy or the log, are not undone.
                ErrorLogs.Logerrors(arx)
                Popup.PopupShow(_OcorreuErro, arx.Message, "erro64x64")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Picks the image folder the same way as the backup folder, including the trailing separator.
    ''' </summary>
    Private Sub PictureBox4_Click(sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        FolderBrowserDialog1.Title = _SelecionePasta
        If txtDestinoImagem.Text.Trim = vbNullString Then
            FolderBrowserDialog1.RootFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            FolderBrowserDialog1.RootFolder = txtDestinoImagem.Text.Trim
        End If

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtDestinoImagem.Text = FolderBrowserDialog1.SelectedPath & Path.DirectorySeparatorChar
        End If

    End Sub


    ''' <summary>
    ''' Picks the export folder the same way; cancelling the dialog leaves the text unchanged.
    ''' </summary>
    Private Sub btnProcurarExportar_Click(sender As System.Object, ByVal e As System.EventArgs) Handles btnProcurarExportar.Click

        FolderBrowserDialog1.Title = _SelecionePasta
        If txtDestinoExportar.Text.Trim = vbNullString Then
            FolderBrowserDialog1.RootFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            FolderBrowserDialog1.RootFolder = txtDestinoExportar.Text.Trim
        End If

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtDestinoExportar.Text = FolderBrowserDialog1.SelectedPath & Path.DirectorySeparatorChar
        End If
    End Sub

    ''' <summary>
    ''' The chosen program path is stored lowercased, and its help text is shown or hidden by the
    ''' same substring test as in Load.
    ''' </summary>
    Private Sub btnProcurarTelnet_Click(sender As System.Object, ByVal e As System.EventArgs) Handles btnProcurarTelnet.Click
        If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtTelnet.Text = OFD.FileName.ToLower
            Dim sPutty As String = OFD.FileName.ToLower
            If sPutty.ToLower.Contains("putty") Then
                Me.rtbSobreTelnet.Visible = True
                Me.rtbSobreTelnet.DetectUrls = True

                Dim sPuttyLeia As String = ""


                If SiglaIdioma = "PT-BR" Then
                    sPuttyLeia = "\putty-pt.txt"
                ElseIf SiglaIdioma = "EN" Then
                    sPuttyLeia = "\putty-en.txt"
                Else
                    sPuttyLeia = "\putty-pt.txt"
                End If
                Me.rtbSobreTelnet.Text = AbrirArquivoTexto(sPuttyLeia)

            Else
                Me.rtbSobreTelnet.Visible = False

            End If
        End If

    End Sub

    ''' <summary>
    ''' The clicked link text is passed to the shell, which opens it with its associated handler.
    ''' </summary>
    Private Sub rtbSobreTelnet_LinkClicked(sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtbSobreTelnet.LinkClicked
        System.Diagnostics.Process.Start(e.LinkText)
    End Sub

    ''' <summary>
    ''' Shows the selected language's details and retranslates the panel at once; nothing is saved
    ''' here.
    ''' </summary>
    Private Sub cbmIdioma_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbmIdioma.SelectedIndexChanged

        ' DirectCast throws if the selected item is not a ComboTagLista, and Items throws when
        ' nothing is selected.
        Dim cdi As ComboTagLista = DirectCast(Me.cbmIdioma.Items(Me.cbmIdioma.SelectedIndex), ComboTagLista)


        ' An empty or missing language file path gets fixed details; only the two built-in titles
        ' also set a flag and a code.
        If System.IO.File.Exists(cdi.ItemData) = False Or cdi.ItemData = "" Then

            txtAutor.Text = "Carlos Mendes"
            txtData.Text = "07-05-2016"
            txtVersao.Text = "1.0.1"
            txtIdioma.Text = cdi.Name
            lblArquivoIdioma.Text = ""
            If cbmIdioma.Text = "Portugues Brasil" Then
                picImagem.Image = My.Resources.br
                lblSigla.Text = "PT-BR"
            ElseIf cbmIdioma.Text = "English" Then
                picImagem.Image = My.Resources.us
                lblSigla.Text = "EN"
            End If
        Else


            ' Title, author, version, date and code are read from the "idioma" section of the
            ' chosen file.
            txtIdioma.Text = LerArquivoXML(cdi.ItemData, "idioma", "title")
            txtAutor.Text = LerArquivoXML(cdi.ItemData, "idioma", "author")
            txtVersao.Text = LerArquivoXML(cdi.ItemData, "idioma", "version")
            txtData.Text = LerArquivoXML(cdi.ItemData, "idioma", "date")
            lblSigla.Text = LerArquivoXML(cdi.ItemData, "idioma", "key")
            lblArquivoIdioma.Text = cdi.ItemData

            Dim Index As Integer = 0
            For Each cv As String In ListaImagemFlags.Images.Keys


                Dim strFind As String = LerArquivoXML(cdi.ItemData, "idioma", "icon")

                If cv.ToLower.Contains(strFind.ToLower) Then
                    picImagem.Image = ListaImagemFlags.Images(Index)
                    Exit For
                End If
                Index = Index + 1
            Next
            ' Panel2 is retranslated with the chosen file, so the preview changes before any save.
            TraduzirTextos(lblArquivoIdioma.Text, "preferencias", Me, Panel2)


        End If
    End Sub

End Class
