' Downloads an XML file of groups or devices from one of three sources, loads it into the grid,
' and updates matching database records row by row. The sources are a typed or cloud-built URL, a
' Google Drive link, or an FTP server. Each download button sets rbGrupos or rbEquipamentos before
' calling LerXmlUrl, and BtnImportar_Click later uses that radio to choose the group or device
' branch, so the radio must match the file in the grid. NomeDestinoXml is shared state: the form's
' Load and LerXmlUrl set it, and BtnSalvar_Click reads it. Under Option Compare Text every = and
' <> string comparison here ignores case.
Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Public Class FrmAtualizarWeb
    ''' <summary>
    ''' Field initializers run when the form is constructed, before Load, so the INI read, the
    ''' decryption and the Google authentication all happen even if the user never uses the cloud or
    ''' Drive options.
    ''' </summary>
    Dim Chave As String = modINI.ReadIni(Licensas.Perfil, "Registro", "SRKey", "")
    Dim ChaveAcesso As String = bancodedados.Encriptacao.DecryptData(Chave)
    Dim Credenciais = FuncoesGoogle.Autenticar()
    ''' <summary>
    ''' Load sets this to the stored DestinoXmlWeb, and each download button then sets it to its own
    ''' source. Saving before any download keeps the stored source and saves its URL boxes.
    ''' </summary>
    Dim NomeDestinoXml As String = ""

    ''' <summary>
    ''' With ChkWeb checked the text box holds the fixed "/GRUPOS.xml", so the URL becomes
    ''' WebLinkUsuarios followed by the decrypted access key and that path; otherwise the box holds
    ''' a full URL typed by the user.
    ''' </summary>
    Private Sub BtnImportarGrupo_Click(sender As Object, e As EventArgs) Handles BtnImportarGrupo.Click
        rbGrupos.Checked = True

        If ChkWeb.Checked Then
            LerXmlUrl(SybevanCloudFuncoes.WebLinkUsuarios & ChaveAcesso & TxtUrlGrupos.Text.Trim, "web")
        Else
            LerXmlUrl(TxtUrlGrupos.Text.Trim, "web")
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the group button: setting rbEquipamentos makes the later import treat the grid as
    ''' devices, and ChkWeb decides whether the box text is a path under the cloud link or a full
    ''' URL.
    ''' </summary>
    Private Sub BtnImportarEquipamentos_Click(sender As Object, e As EventArgs) Handles BtnImportarEquipamentos.Click
        rbEquipamentos.Checked = True

        If ChkWeb.Checked Then
            LerXmlUrl(SybevanCloudFuncoes.WebLinkUsuarios & ChaveAcesso & TxtUrlEquipamentos.Text.Trim, "web")
        Else
            LerXmlUrl(TxtUrlEquipamentos.Text.Trim, "web")
        End If
    End Sub

    ''' <summary>
    ''' Walks the grid built by LerXmlUrl and saves each row in update mode through bancodedados. It
    ''' counts failures and collects one message per failed row, then shows either the error list or
    ''' a success message, and finally closes the form.
    ''' </summary>
    Private Sub BtnImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportar.Click
        If DataGridView1.Rows.Count = 0 Then
            Popup.PopupShow(Idiomas._OcorreuErro, "Não há algo para importar, verifique!", "erro64x64")
            Exit Sub
        End If

        lblSalvando.Text = Idiomas._lendo
        ' erro counts failed rows and decides between the error dialog and the success message;
        ' cont numbers the rows actually processed for messages; contGrid sizes the progress bar.
        Dim erro As Integer = 0
        Dim cont As Integer = 0
        Dim contGrid As Integer = 0
        Dim msgErro As String = ""
        Dim LstErros As New List(Of String)
        LstErros.Clear()

        BarraProgresso1.Value = 0

        '########### GRUPOS #######################
        If rbGrupos.Checked Then

            ' msgErro is the heading of the error dialog. If neither radio is checked, no branch
            ' runs, erro stays 0 and the success message is shown with nothing imported.
            msgErro = Idiomas._mensagemerroimportacaogrupo

            Try
                For Each row As DataGridViewRow In DataGridView1.Rows
                    contGrid += 1
                Next

                BarraProgresso1.Minimum = 0
                ' Maximum equals the number of grid rows, the empty new row included, and Value
                ' rises by one per file row. For example, 40 rows give Maximum 41 and end at Value
                ' 40 without exceeding it.
                BarraProgresso1.Maximum = contGrid

                For Each rw As DataGridViewRow In DataGridView1.Rows
                    ' The grid's empty new row is no line of the file.
                    If rw.IsNewRow Then Continue For
                    cont += 1
                    '############################################
                    BarraProgresso1.Visible = True
                    BarraProgresso1.Value += 1
                    lblSalvando.Visible = True

                    ' IIf evaluates both branches, but reading Value when it is Nothing does not
                    ' throw. A DBNull cell gives "" from ToString, so a missing or blank id
                    ' becomes "0", and the Object result converts to String.
                    Dim Id As String = IIf(rw.Cells("id").Value Is Nothing OrElse rw.Cells("id").Value.ToString.Trim = "", "0", rw.Cells("id").Value)
                    Dim GrupoPrincipal As String = IIf(rw.Cells("grupoprincipal").Value Is Nothing OrElse rw.Cells("grupoprincipal").Value.ToString.Trim = "", "", rw.Cells("grupoprincipal").Value)
                    Dim titulo As String = IIf(rw.Cells("titulo").Value Is Nothing OrElse rw.Cells("titulo").Value.ToString.Trim = "", "", rw.Cells("titulo").Value)
                    Dim tipo As String = IIf(rw.Cells("tipo").Value Is Nothing OrElse rw.Cells("tipo").Value.ToString.Trim = "", "", rw.Cells("tipo").Value)

                    ' Rows of type clouddriveapp or editorsql are skipped without an error, yet
                    ' they have already been counted in cont and the progress bar, so later line
                    ' numbers still include them.
                    If tipo.ToLower <> "clouddriveapp" And tipo.ToLower <> "editorsql" Then

                        lblTabela.Text = Idiomas._lendo & " " & Idiomas._Linha & " " & cont & " - " & titulo & " ..."
                        lblSalvando.Text = Idiomas._lendo

                        ' The import runs on the UI thread; the 50 ms pause and DoEvents let the
                        ' labels and progress bar repaint between rows, and also let other clicks
                        ' be handled mid-loop. For example, 100 rows add about five seconds.
                        Threading.Thread.Sleep(50)
                        Application.DoEvents()

                        If titulo.Trim = "" Then
                            erro += 1
                            LstErros.Add("[" & Idiomas._Linha & ": " & cont & "] " & Idiomas._campoembranco)
                        Else

                            ' An empty parent group is stored as 0, which assignment to the String
                            ' variable turns into "0".
                            If GrupoPrincipal = "" Then GrupoPrincipal = 0

                            ' Only groups whose id already exists are written, always in "alterar"
                            ' mode. A row whose id is not found is listed with the same message as
                            ' a failed save.
                            If bancodedados.ExisteGrupo(Id) Then
                                If bancodedados.SalvarGrupos(Me, titulo, "alterar", Id, GrupoPrincipal, False) Then

                                    lblSalvando.Text = Idiomas._Salvando

                                Else
                                    erro += 1
                                    LstErros.Add("[" & Idiomas._Linha & ": " & cont & "] " & Idiomas._grupo & " '" & titulo & "' " & Idiomas._JaExiste)
                                End If
                            Else
                                erro += 1
                                LstErros.Add("[" & Idiomas._Linha & ": " & cont & "] " & Idiomas._grupo & " '" & titulo & "' " & Idiomas._JaExiste)
                            End If
                        End If
                    End If

                Next
                BarraProgresso1.Visible = False
                lblTabela.Text = ""
                lblSalvando.Visible = False

            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                BarraProgresso1.Visible = False
                lblTabela.Text = ""
                lblSalvando.Visible = False
                ' An exception stops the loop at the current row; rows saved before it stay saved.
                ' Setting erro to 1 sends the flow to the error branch, and there the list dialog
                ' appears only if earlier rows had already added messages.
                erro = 1
                TelaMensagem(Me, "|Import|" & Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
            End Try
            '########### EQUIPAMENTOS/DISPOSITIVOS #######################
        ElseIf rbEquipamentos.Checked Then

            ' Reached only when the group radio is unchecked and the device radio is checked; cont
            ' and LstErros start empty because this branch and the group branch never run in the
            ' same call.
            msgErro = Idiomas._mensagemerroimportacaodispositivos

            Try
                For Each row As DataGridViewRow In DataGridView1.Rows
                    contGrid += 1
                Next
                BarraProgresso1.Maximum = contGrid

                For Each rww As DataGridViewRow In DataGridView1.Rows
                    ' The grid's empty new row and rows with a DBNull grupo are skipped entirely.
                    ' They add no progress, no error and no count, so the line numbers in messages
                    ' count only processed rows, not grid positions.
                    If Not rww.IsNewRow AndAlso Not IsDBNull(rww.Cells("grupo").Value) Then

                        cont += 1
                        '############################################
                        BarraProgresso1.Visible = True
                        BarraProgresso1.Value += 1
                        lblSalvando.Visible = True

                        ' Id and Grupo are assigned straight to Integer, so a blank or non-numeric
                        ' id makes the conversion throw and the Catch ends the whole device
                        ' import. Grupo is safe from DBNull here because such rows were filtered
                        ' above.
                        Dim Id As Integer = rww.Cells("id").Value
                        Dim Grupo As Integer = rww.Cells("grupo").Value
                        Dim Tipo As String = IIf(rww.Cells("tipo").Value Is Nothing OrElse rww.Cells("tipo").Value.ToString.Trim = "", "", rww.Cells("tipo").Value)
                        Dim Imagem As String = IIf(rww.Cells("imagem").Value Is Nothing OrElse rww.Cells("imagem").Value.ToString.Trim = "", "", rww.Cells("imagem").Value)
                        Dim Endereco As String = IIf(rww.Cells("endereco").Value Is Nothing OrElse rww.Cells("endereco").Value.ToString.Trim = "", "", rww.Cells("endereco").Value)
                        Dim PortaRDP As String = IIf(rww.Cells("portardp").Value Is Nothing OrElse rww.Cells("portardp").Value.ToString.Trim = "", "", rww.Cells("portardp").Value)
                        Dim Titulo As String = IIf(rww.Cells("titulo").Value Is Nothing OrElse rww.Cells("titulo").Value.ToString.Trim = "", "", rww.Cells("titulo").Value)
                        Dim Localizacao As String = IIf(rww.Cells("localizacao").Value Is Nothing OrElse rww.Cells("localizacao").Value.ToString.Trim = "", "", rww.Cells("localizacao").Value)
                        Dim Dominio As String = IIf(rww.Cells("dominio").Value Is Nothing OrElse rww.Cells("dominio").Value.ToString.Trim = "", "", rww.Cells("dominio").Value)
                        Dim Usuario As String = IIf(rww.Cells("usuario").Value Is Nothing OrElse rww.Cells("usuario").Value.ToString.Trim = "", "", rww.Cells("usuario").Value)
                        Dim Senha As String = IIf(rww.Cells("senha").Value Is Nothing OrElse rww.Cells("senha").Value.ToString.Trim = "", "", rww.Cells("senha").Value)
                        Dim SalvarSenha As String = IIf(rww.Cells("salvarsenha").Value Is Nothing OrElse rww.Cells("salvarsenha").Value.ToString.Trim = "", "", rww.Cells("salvarsenha").Value)
                        Dim AutoConectar As String = IIf(rww.Cells("autoconectar").Value Is Nothing OrElse rww.Cells("autoconectar").Value.ToString.Trim = "", "", rww.Cells("autoconectar").Value)
                        ' The numeric fields default to 0 when blank, but non-numeric text still
                        ' throws on conversion to Integer.
                        Dim Altura As Integer = IIf(rww.Cells("altura").Value Is Nothing OrElse rww.Cells("altura").Value.ToString.Trim = "", 0, rww.Cells("altura").Value)
                        Dim Largura As Integer = IIf(rww.Cells("largura").Value Is Nothing OrElse rww.Cells("largura").Value.ToString.Trim = "", 0, rww.Cells("largura").Value)
                        Dim TelaCheia As String = IIf(rww.Cells("telacheia").Value Is Nothing OrElse rww.Cells("telacheia").Value.ToString.Trim = "", "", rww.Cells("telacheia").Value)
                        Dim AreaTrabalho As String = IIf(rww.Cells("areatrabalho").Value Is Nothing OrElse rww.Cells("areatrabalho").Value.ToString.Trim = "", "", rww.Cells("areatrabalho").Value)
                        Dim Impressora As String = IIf(rww.Cells("impressoras").Value Is Nothing OrElse rww.Cells("impressoras").Value.ToString.Trim = "", "", rww.Cells("impressoras").Value)
                        Dim Discos As String = IIf(rww.Cells("discos").Value Is Nothing OrElse rww.Cells("discos").Value.ToString.Trim = "", "", rww.Cells("discos").Value)
                        Dim Dispositivos As String = IIf(rww.Cells("dispositivos").Value Is Nothing OrElse rww.Cells("dispositivos").Value.ToString.Trim = "", "", rww.Cells("dispositivos").Value)
                        Dim Portas As String = IIf(rww.Cells("portas").Value Is Nothing OrElse rww.Cells("portas").Value.ToString.Trim = "", "", rww.Cells("portas").Value)
                        Dim smartcards As String = IIf(rww.Cells("smartcards").Value Is Nothing OrElse rww.Cells("smartcards").Value.ToString.Trim = "", "", rww.Cells("smartcards").Value)
                        Dim Autentica As Integer = IIf(rww.Cells("autentica").Value Is Nothing OrElse rww.Cells("autentica").Value.ToString.Trim = "", 0, rww.Cells("autentica").Value)
                        Dim Audio As Integer = IIf(rww.Cells("audio").Value Is Nothing OrElse rww.Cells("audio").Value.ToString.Trim = "", 0, rww.Cells("audio").Value)
                        Dim Cor As Integer = IIf(rww.Cells("cor").Value Is Nothing OrElse rww.Cells("cor").Value.ToString.Trim = "", 0, rww.Cells("cor").Value)
                        Dim PortaTelnet As String = IIf(rww.Cells("portatelnet").Value Is Nothing OrElse rww.Cells("portatelnet").Value.ToString.Trim = "", "", rww.Cells("portatelnet").Value)
                        Dim Telnet As String = IIf(rww.Cells("telnet").Value Is Nothing OrElse rww.Cells("telnet").Value.ToString.Trim = "", "", rww.Cells("telnet").Value)
                        Dim LinhaTelnet As String = IIf(rww.Cells("linhatelnet").Value Is Nothing OrElse rww.Cells("linhatelnet").Value.ToString.Trim = "", "", rww.Cells("linhatelnet").Value)
                        Dim Redimensionar As String = IIf(rww.Cells("redimensionar").Value Is Nothing OrElse rww.Cells("redimensionar").Value.ToString.Trim = "", "", rww.Cells("redimensionar").Value)
                        ' FullRDP and MinhaAreaTrabalho default to "0" instead of "", unlike the
                        ' other text fields.
                        Dim FullRDP As String = IIf(rww.Cells("FullRDP").Value Is Nothing OrElse rww.Cells("FullRDP").Value.ToString.Trim = "", "0", rww.Cells("FullRDP").Value)
                        Dim MinhaAreaTrabalho As String = IIf(rww.Cells("MinhaAreaTrabalho").Value Is Nothing OrElse rww.Cells("MinhaAreaTrabalho").Value.ToString.Trim = "", "0", rww.Cells("MinhaAreaTrabalho").Value)

                        lblTabela.Text = Idiomas._lendo & " " & Idiomas._Linha & " " & cont & " - " & Endereco & " ..."
                        lblSalvando.Text = Idiomas._lendo

                        Threading.Thread.Sleep(50)
                        Application.DoEvents()

                        ' A device row needs both a title and an address; either one blank adds a
                        ' single blank-field message.
                        If Titulo.Trim = "" Or Endereco.Trim = "" Then
                            erro += 1
                            LstErros.Add("[" & Idiomas._Linha & ": " & cont & "] " & Idiomas._campoembranco)
                        Else

                            ' A device is written only if its group exists and ExisteEquipamento
                            ' returns True for that group and address. The save then updates by Id
                            ' in "alterar" mode, so rows that match no record end up as errors and
                            ' nothing new is created.
                            If bancodedados.ExisteGrupo(Grupo) Then

                                If bancodedados.ExisteEquipamento(Grupo, Endereco) Then

                                    ' The image column is overridden for these two types; other
                                    ' types keep the image from the file.
                                    If Tipo.ToLower = "computadores" Then Imagem = "computador_conectado.png"

                                    If Tipo.ToLower = "impressoras" Then Imagem = "impressoras"

                                    ' The password cell is passed through DecryptData before
                                    ' saving, so the file's senha column is treated as encrypted
                                    ' text.
                                    If bancodedados.SalvarEquipamentos(Grupo, Tipo, Imagem, Endereco, PortaRDP, Titulo, Localizacao, Dominio, Usuario, bancodedados.Encriptacao.DecryptData(Senha), SalvarSenha, AutoConectar, Altura, Largura, TelaCheia, AreaTrabalho, Impressora, Discos, Dispositivos, Portas, smartcards, Autentica, Audio, Cor, PortaTelnet, LinhaTelnet, Telnet, "", Redimensionar, FullRDP, MinhaAreaTrabalho, "alterar", Id) Then
                                        lblSalvando.Text = Idiomas._Salvando
                                    Else
                                        erro += 1
                                        ' NomeGrupo is queried again for each error message, so
                                        ' the message shows the group's name from the database
                                        ' rather than its id.
                                        LstErros.Add("[" & Idiomas._Linha & ": " & cont & "] " & Idiomas._grupo & " '" & bancodedados.NomeGrupo(Grupo) & "' - " & Idiomas._Endereco & " '" & Endereco & "' " & Idiomas._JaExiste & ".")
                                    End If
                                Else
                                    erro += 1
                                    LstErros.Add("[" & Idiomas._Linha & ": " & cont & "] " & Idiomas._grupo & " '" & bancodedados.NomeGrupo(Grupo) & "' - " & Idiomas._Endereco & " '" & Endereco & "' " & Idiomas._JaExiste & ".")
                                End If
                            Else
                                erro += 1
                                LstErros.Add("[" & Idiomas._Linha & ": " & cont & "] " & Idiomas._grupo & " '" & bancodedados.NomeGrupo(Grupo) & "' " & Idiomas._NaoExiste)
                            End If
                        End If
                    End If

                Next
                BarraProgresso1.Visible = False
                lblTabela.Text = ""
                lblSalvando.Visible = False

            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                BarraProgresso1.Visible = False
                lblTabela.Text = ""
                lblSalvando.Visible = False
                erro = 1
                TelaMensagem(Me, "|Import|" & Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
            End Try

        End If

        ' The bar and label are reset in every case, including after an exception or when neither
        ' branch ran.
        BarraProgresso1.Value = 0
        BarraProgresso1.Visible = False
        lblTabela.Text = ""
        If erro > 0 Then

            ' The title comes from the translation XML for the default language, the heading is
            ' the branch's msgErro, and the list holds one line per failed row.
            Dim frm As New FrmMensagemAviso
            With frm
                .Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007")
                .txtAviso.Text = msgErro
                .ListBox1.Items.Clear()
                .ListBox1.Items.AddRange(LstErros.ToArray())
                ' The dialog opens only when the list has entries; after an exception with no
                ' earlier row errors, the Catch's message box is the only feedback.
                If .ListBox1.Items.Count > 0 Then

                    .ShowDialog()

                End If
            End With
        Else
            TelaMensagem(Me, "|Import|" & Idiomas._Sucesso, Idiomas._Sucesso, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
        End If

        ' The form closes with OK whether or not rows failed, so the caller cannot tell success
        ' from partial failure by the result.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()

    End Sub

    ''' <summary>
    ''' Downloads the file for the given source into the temp folder, reads it with DataSet.ReadXml
    ''' and binds the first table to the grid. NomeDestinoXml is set before the download, so a later
    ''' save stores this source even if the download failed. A Tipo other than web, google or ftp
    ''' does nothing else.
    ''' </summary>
    Private Sub LerXmlUrl(UrlArquivo As String, Tipo As String)
        NomeDestinoXml = Tipo.ToLower

        '------------------------------------------- WEB -------------------------------------------
        If Tipo.ToLower = "web" Then
            Try
                Dim myPageHTML As String
                Using myWebClient As New System.Net.WebClient()

                    ' DownloadString decodes the response with the WebClient's current encoding;
                    ' the text is then written back to disk as ISO-8859-1 below.
                    myPageHTML = myWebClient.DownloadString(UrlArquivo)
                    Dim NomeArquivo As String = GetFileNameFromURL(UrlArquivo)
                    ' cria o arquivo
                    Dim strAquivoLog As String = String.Format(Path.GetTempPath & Path.GetFileNameWithoutExtension(NomeArquivo) & "{0}{1}.xml", DateTime.Now.ToString("ddMMyyyy"), DateTime.Now.ToString("HHmmss"))

                    ' The writer opens in append mode with ISO-8859-1, and Close flushes the text
                    ' before the file is read back below.
                    Dim objWriter As New System.IO.StreamWriter(strAquivoLog, True, Encoding.GetEncoding("ISO-8859-1"))

                    objWriter.Write(myPageHTML)
                    objWriter.Close()

                    '---------- SE EXISTIR O ARQUIVO E  O CAMINHO ESTIVER PREENCHIDO ----------
                    If System.IO.File.Exists(strAquivoLog) Then
                        ' The data source is cleared before rebinding so the columns of a previous
                        ' file do not remain. If ReadXml infers no table, Tables(0) throws, the
                        ' MsgBox shows the error and the grid stays empty.
                        DataGridView1.DataSource = Nothing
                        Dim ds As New DataSet()
                        Using myxmlreader As XmlReader = XmlReader.Create(strAquivoLog)
                            ds.ReadXml(myxmlreader)
                        End Using
                        DataGridView1.DataSource = ds.Tables(0)
                        ' The import button is only ever enabled here, never disabled, so it stays
                        ' enabled from an earlier successful download.
                        If DataGridView1.Rows.Count > 0 Then
                            btnImportar.Enabled = True
                        End If
                    End If
                End Using

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            '-------------------------------- GOOGLE DRIVE --------------------------------
        ElseIf Tipo.ToLower = "google" Then
            ' Errors from the Drive service, the ID parsing or ReadXml are shown in a MsgBox, as in
            ' the web and FTP branches.
            Try
                ' The Drive service is disposed when the Using block ends, after the download.
                Using service = FuncoesGoogle.AbrirServico(Credenciais)

                    ' This extracts the Drive file ID from the link. For a link ending in
                    ' ".../file/d/ABC/view", pos is the 0-based index of "A". Mid is 1-based, so pos +
                    ' 1 starts at "A" and gives "ABC/view". In that text "/" is at index 3, so
                    ' Mid(..., 1, 3) gives "ABC". A "/" must follow the ID; otherwise IndexOf returns
                    ' -1, Mid throws on the negative length and the Catch shows the message.
                    Dim pos As Integer = UrlArquivo.IndexOf("/d/") + 3

                    Dim ArquivoIDGD As String = Mid(UrlArquivo, pos + 1)

                    Dim RemoverNomeArquivoIDGD As Integer = ArquivoIDGD.IndexOf("/")

                    Dim IdGoogleDrive As String = Mid(ArquivoIDGD, 1, RemoverNomeArquivoIDGD)
                    Dim NomeArquivo As String = ""

                    ' The temp name prefix follows the Drive-specific radio that the calling
                    ' button has just set, so a device link is saved as EQUIPAMENTOS and a group
                    ' link as GRUPOS, plus the same timestamp format as the web branch.
                    If rbEquipamentosGoogle.Checked Then
                        NomeArquivo = String.Format("EQUIPAMENTOS{0}{1}.xml", DateTime.Now.ToString("ddMMyyyy"), DateTime.Now.ToString("HHmmss"))
                    Else
                        NomeArquivo = String.Format("GRUPOS{0}{1}.xml", DateTime.Now.ToString("ddMMyyyy"), DateTime.Now.ToString("HHmmss"))
                    End If

                    ' The code then looks for the file at the temp folder plus NomeArquivo; if it
                    ' isn't there, the grid keeps its previous contents and no message is shown.
                    FuncoesGoogle.Transferencia(service, IdGoogleDrive, NomeArquivo, Path.GetTempPath)

                    Dim ArquivoXML As String = Path.GetTempPath & NomeArquivo

                    If System.IO.File.Exists(ArquivoXML) Then
                        DataGridView1.DataSource = Nothing
                        Dim ds As New DataSet()
                        Using myxmlreader As XmlReader = XmlReader.Create(ArquivoXML)
                            ds.ReadXml(myxmlreader)
                        End Using
                        DataGridView1.DataSource = ds.Tables(0)
                        If DataGridView1.Rows.Count > 0 Then
                            btnImportar.Enabled = True
                        End If
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


        Else
            '-------------------------------- SERVIDOR FTP --------------------------------
            If Tipo.ToLower = "ftp" Then
                Try
                    Dim NomeArquivo As String = ""

                    ' As in the Drive branch, the FTP-specific radio set by the calling button
                    ' picks the temp file prefix.
                    If rbEquipamentosFtp.Checked Then
                        NomeArquivo = String.Format("EQUIPAMENTOS{0}{1}.xml", DateTime.Now.ToString("ddMMyyyy"), DateTime.Now.ToString("HHmmss"))
                    Else
                        NomeArquivo = String.Format("GRUPOS{0}{1}.xml", DateTime.Now.ToString("ddMMyyyy"), DateTime.Now.ToString("HHmmss"))
                    End If

                    ' DirectCast throws if the URL's scheme gives a request other than
                    ' FtpWebRequest, for example an http address, and the Catch shows that
                    ' message.
                    Dim solicitarRequest As FtpWebRequest = DirectCast(WebRequest.Create(UrlArquivo), FtpWebRequest)

                    ' The user name and password boxes are trimmed, so leading or trailing spaces
                    ' in the password are not sent.
                    Dim credenciaisFtp As NetworkCredential = New NetworkCredential(TxtUsuario.Text.Trim, TxtSenha.Text.Trim)

                    solicitarRequest.Credentials = credenciaisFtp
                    solicitarRequest.Method = WebRequestMethods.Ftp.DownloadFile

                    Dim ArquivoXML As String = Path.GetTempPath & NomeArquivo

                    ' The whole file is read into memory, then written to the temp path as UTF-8
                    ' in append mode; both the response and the reader are disposed by the Using
                    ' blocks.
                    Using resposta As WebResponse = solicitarRequest.GetResponse
                        Using read As StreamReader = New StreamReader(resposta.GetResponseStream)
                            Dim ConteudoRead As String = read.ReadToEnd()

                            Dim writeArquivoXml As New System.IO.StreamWriter(ArquivoXML, True, System.Text.Encoding.UTF8)

                            writeArquivoXml.Write(ConteudoRead)
                            writeArquivoXml.Close()

                            read.Close()
                        End Using
                    End Using

                    ' Binding follows the same steps as the other two sources: clear the grid,
                    ' read the XML, show the first table, enable import if rows appear.
                    If System.IO.File.Exists(ArquivoXML) Then
                        DataGridView1.DataSource = Nothing
                        Dim ds As New DataSet()
                        Using myxmlreader As XmlReader = XmlReader.Create(ArquivoXML)
                            ds.ReadXml(myxmlreader)
                        End Using
                        DataGridView1.DataSource = ds.Tables(0)
                        If DataGridView1.Rows.Count > 0 Then
                            btnImportar.Enabled = True
                        End If
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End If
        End If

    End Sub

    ''' <summary>
    ''' Checked mode turns the two web boxes into fixed, read-only paths that the download buttons
    ''' append to the cloud link and access key. Unchecking clears them for a full URL. Any change
    ''' of Checked, including the one made in Load, overwrites the box text.
    ''' </summary>
    Private Sub ChkWeb_CheckedChanged(sender As Object, e As EventArgs) Handles ChkWeb.CheckedChanged
        If ChkWeb.Checked = True Then
            TxtUrlGrupos.Text = "/GRUPOS.xml"
            TxtUrlEquipamentos.Text = "/EQUIPAMENTOS.xml"
            TxtUrlGrupos.ReadOnly = True
            TxtUrlEquipamentos.ReadOnly = True
            TxtUrlGrupos.Tipo = TextBoxEmailUrl.TipoObjeto.None
            TxtUrlEquipamentos.Tipo = TextBoxEmailUrl.TipoObjeto.None
        Else
            TxtUrlGrupos.Text = ""
            TxtUrlEquipamentos.Text = ""
            TxtUrlGrupos.ReadOnly = False
            TxtUrlEquipamentos.ReadOnly = False
            TxtUrlGrupos.Tipo = TextBoxEmailUrl.TipoObjeto.Url
            TxtUrlEquipamentos.Tipo = TextBoxEmailUrl.TipoObjeto.Url
        End If
    End Sub

    ''' <summary>
    ''' Restores the saved source and its two URLs into the matching pair of boxes.
    ''' ConsultarConfiguracoes is called first, before DestinoXmlWeb, UrlXmlGrupos,
    ''' UrlXmlEquipamentos and DownloadXmlWeb are read.
    ''' </summary>
    Private Sub FrmAtualizarWeb_Load(sender As Object, e As EventArgs) Handles Me.Load
        ConsultarConfiguracoes()
        NomeDestinoXml = DestinoXmlWeb.ToLower

        ' All six boxes are cleared first so only the stored source's pair shows the stored URLs.
        TxtUrlGrupos.Text = ""
        TxtUrlEquipamentos.Text = ""
        TxtUrlGruposFtp.Text = ""
        TxtUrlEquipamentosFtp.Text = ""
        TxtUrlGruposGoogle.Text = ""
        TxtUrlEquipamentosGoogle.Text = ""

        If DestinoXmlWeb.ToLower = "web" Then

            TxtUrlGrupos.Text = UrlXmlGrupos
            TxtUrlEquipamentos.Text = UrlXmlEquipamentos

            ' Without a valid license the cloud option is turned off and locked. With one, setting
            ' Checked to True when DownloadXmlWeb is "1" fires ChkWeb_CheckedChanged, which
            ' replaces the stored URLs just placed in the web boxes with the fixed paths.
            If Not Licensas.ValidaLicenca(ReadIni(Perfil, "Registro", "IDKey", ""), ReadIni(Perfil, "Registro", "SRKey", "")) Then
                ChkWeb.Checked = False
                ChkWeb.Enabled = False
            Else
                ChkWeb.Enabled = True
                ChkWeb.Checked = IIf(DownloadXmlWeb = "1", True, False)
            End If

        ElseIf DestinoXmlWeb.ToLower = "google" Then
            TxtUrlGruposGoogle.Text = UrlXmlGrupos
            TxtUrlEquipamentosGoogle.Text = UrlXmlEquipamentos
        ElseIf DestinoXmlWeb.ToLower = "ftp" Then
            TxtUrlGruposFtp.Text = UrlXmlGrupos
            TxtUrlEquipamentosFtp.Text = UrlXmlEquipamentos
        End If
    End Sub

    ''' <summary>
    ''' Saves the source in NomeDestinoXml together with the URL pair from that source's boxes. A
    ''' value other than web, google or ftp saves only the source name.
    ''' </summary>
    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles BtnSalvar.Click

        ' The stored source is the one from the last download attempt (else the one loaded), not
        ' the tab currently shown. DownloadXmlWeb is "1" only for the web source with ChkWeb checked.
        bancodedados.SalvarConfiguracoesCampos("DestinoXmlWeb", NomeDestinoXml, 0, 1)

        If NomeDestinoXml.ToLower = "web" Then
            bancodedados.SalvarConfiguracoesCampos("UrlXmlGrupos", TxtUrlGrupos.Text.Trim, 0, 1)
            bancodedados.SalvarConfiguracoesCampos("UrlXmlEquipamentos", TxtUrlEquipamentos.Text.Trim, 0, 1)
            bancodedados.SalvarConfiguracoesCampos("DownloadXmlWeb", IIf(ChkWeb.Checked, "1", "0"), 0, 1)
        ElseIf NomeDestinoXml.ToLower = "google" Then
            bancodedados.SalvarConfiguracoesCampos("UrlXmlGrupos", TxtUrlGruposGoogle.Text.Trim, 0, 1)
            bancodedados.SalvarConfiguracoesCampos("UrlXmlEquipamentos", TxtUrlEquipamentosGoogle.Text.Trim, 0, 1)
            bancodedados.SalvarConfiguracoesCampos("DownloadXmlWeb", "0", 0, 1)
        ElseIf NomeDestinoXml.ToLower = "ftp" Then
            bancodedados.SalvarConfiguracoesCampos("UrlXmlGrupos", TxtUrlGruposFtp.Text.Trim, 0, 1)
            bancodedados.SalvarConfiguracoesCampos("UrlXmlEquipamentos", TxtUrlEquipamentosFtp.Text.Trim, 0, 1)
            bancodedados.SalvarConfiguracoesCampos("DownloadXmlWeb", "0", 0, 1)
        End If

        ' The popup title uses the same translation key as the import error dialog.
        Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), "Configurações Salvas com Sucesso!", "confirmar64x64")

    End Sub

    ''' <summary>
    ''' Focusing a web URL box selects the matching import mode, so the radio follows the box the
    ''' user is working in.
    ''' </summary>
    Private Sub TxtUrlGrupos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtUrlGrupos.GotFocus
        rbGrupos.Checked = True
    End Sub

    Private Sub TxtUrlEquipamentos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtUrlEquipamentos.GotFocus
        rbEquipamentos.Checked = True
    End Sub

    ''' <summary>
    ''' The Drive-specific radio names the temp file in LerXmlUrl, and rbEquipamentos picks the
    ''' device branch in the import. Both must be set before the call.
    ''' </summary>
    Private Sub BtnImportarEquipamentosGoogle_Click(sender As Object, e As EventArgs) Handles BtnImportarEquipamentosGoogle.Click
        rbEquipamentosGoogle.Checked = True
        rbEquipamentos.Checked = True
        LerXmlUrl(TxtUrlEquipamentosGoogle.Text.Trim, "google")

    End Sub

    ''' <summary>
    ''' Same pattern for groups: rbGruposGoogle names the temp file and rbGrupos selects the group
    ''' import branch.
    ''' </summary>
    Private Sub BtnImportarGrupoGoogle_Click(sender As Object, e As EventArgs) Handles BtnImportarGrupoGoogle.Click
        rbGruposGoogle.Checked = True
        rbGrupos.Checked = True
        LerXmlUrl(TxtUrlGruposGoogle.Text.Trim, "google")

    End Sub

    ''' <summary>
    ''' For FTP the download uses the user name and password boxes, and the two radios play the same
    ''' roles as in the Drive buttons.
    ''' </summary>
    Private Sub BtnImportarGrupoFtp_Click(sender As Object, e As EventArgs) Handles BtnImportarGrupoFtp.Click
        rbGruposFtp.Checked = True
        rbGrupos.Checked = True
        LerXmlUrl(TxtUrlGruposFtp.Text.Trim, "ftp")
    End Sub

    ''' <summary>
    ''' rbEquipamentosFtp makes the temp file an EQUIPAMENTOS file, and rbEquipamentos routes the
    ''' grid rows through the device import.
    ''' </summary>
    Private Sub BtnImportarEquipamentosFtp_Click(sender As Object, e As EventArgs) Handles BtnImportarEquipamentosFtp.Click
        rbEquipamentosFtp.Checked = True
        rbEquipamentos.Checked = True
        LerXmlUrl(TxtUrlEquipamentosFtp.Text.Trim, "ftp")
    End Sub
End Class
