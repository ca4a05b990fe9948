' Edits one saved remote-computer entry, covering its address, credentials, screen size, colour
' depth, device sharing, audio and Telnet options. The form's mode is kept in lblAcao ("novo",
' "excluir" or another value) and the record id in lblCodigo, and both must be set before the form
' is used. Load fills defaults, and when Timer1 fires its handler reads the equipamentos row and
' overwrites them. SalvarRegistro passes the controls to bancodedados.SalvarEquipamentos, and
' BtnExcluir only flags the row as deleted. The two track bars turn positions into the width,
' height and colour values held in lblLargura, lblAltura and txtCor, and those labels are what
' gets saved.
Option Compare Text

Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Net

Public Class FrmComputadores

    ''' <summary>
    ''' Records where the button went down inside Panel2, which MouseMove uses as the drag anchor.
    ''' </summary>
    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    ''' <summary>
    ''' Drags the form while the left button is held. e.X is relative to the panel, which moves with
    ''' the form, so each event adds only the new offset: anchor (10,5) and cursor at (15,8) move
    ''' the form 5 right and 3 down. Dragging is off in "novo" mode.
    ''' </summary>
    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        ' Option Compare Text makes these string tests ignore case, so "Novo" in lblAcao matches
        ' "novo" here and in every other mode check.
        If e.Button = Windows.Forms.MouseButtons.Left And lblAcao.Text <> "novo" Then
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub
    Private Sub TxtServidor_Validated(sender As Object, e As EventArgs) Handles txtServidor.Validated
        If txtServidor.Text.Trim = "" Then Return
        If IsNumeric(Mid(txtServidor.Text.Trim, 1, 1)) Then
            ValidaEnderecoIP(txtServidor.Text.Trim)
        End If
    End Sub

    ''' <summary>
    ''' On failure, shows the error icon and message and sends focus back. It disables Save and
    ''' Delete in "novo" mode and enables them in other modes. Success only shows the check icon and
    ''' leaves the buttons as the TextChanged handlers set them.
    ''' </summary>
    Private Sub ValidaEnderecoIP(IP As String)
        If Validar.IsValidIP(IP) = False Then
            PicValidacao.Image = My.Resources.erro
            lblErro.Text = "(" & Idiomas._EnderecoInvalido & ")"
            txtServidor.Focus()
            btnSalvar.Enabled = IIf(lblAcao.Text = "novo", False, True)
            btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
        Else
            PicValidacao.Image = My.Resources.confirmar24x24
            lblErro.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Server and display name are both required. When both are filled, "novo" gives Save on and
    ''' Delete off, "excluir" gives Save off and Delete on, and any other mode turns both on.
    ''' </summary>
    Private Sub TxtServidor_TextChanged(sender As Object, e As EventArgs) Handles txtServidor.TextChanged

        If txtServidor.Text.Trim = "" Or txtDisplay.Text.Trim = "" Then
            btnSalvar.Enabled = False
            btnExcluir.Enabled = False
        Else
            btnSalvar.Enabled = IIf(lblAcao.Text = "excluir", False, True)
            btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
        End If
    End Sub

    ''' <summary>
    ''' Same rule as TxtServidor_TextChanged, so editing either field re-evaluates the buttons.
    ''' </summary>
    Private Sub TxtDisplay_TextChanged(sender As Object, e As EventArgs) Handles txtDisplay.TextChanged

        If txtServidor.Text.Trim = "" Or txtDisplay.Text.Trim = "" Then
            btnSalvar.Enabled = False
            btnExcluir.Enabled = False
        Else
            btnSalvar.Enabled = IIf(lblAcao.Text = "excluir", False, True)
            btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
        End If
    End Sub

    ''' <summary>
    ''' Listing computers needs a domain. The domain goes to the picker through its lblDominio
    ''' label, and the chosen name comes back in its lblServidor label.
    ''' </summary>
    Private Sub BtnListaComputadores_Click(sender As Object, e As EventArgs) Handles btnListaComputadores.Click
        If txtDominio.Text.Trim = "" Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & Idiomas._ParaListarListaComputadores, "erro64x64")
            Return
        End If

        Dim ListaComputadores = New FrmListaComputadores
        ListaComputadores.lblDominio.Text = txtDominio.Text.Trim

        If ListaComputadores.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Dim NomeComputadorAD As String
                NomeComputadorAD = ListaComputadores.lblServidor.Text.Trim
                If NomeComputadorAD <> "" Then
                    Dim ipEntry As System.Net.IPHostEntry
                    ' Resolves the chosen name through DNS. A name that cannot be resolved throws,
                    ' and the Catch below logs and shows the error.
                    ipEntry = System.Net.Dns.GetHostEntry(NomeComputadorAD)
                    Dim arrIP() As System.Net.IPAddress = ipEntry.AddressList
                    ' Each resolved address gets its own prompt and there is no early exit, so
                    ' every answer overwrites txtServidor and the answer for the last address
                    ' decides the final text.
                    For Each anIp As System.Net.IPAddress In arrIP
                        Dim msgIP = Idiomas._Nome & " = " & NomeComputadorAD.ToString() & vbCrLf &
                            "IPV4 = " & anIp.ToString() & vbCrLf &
                            "IPV6 = " & anIp.MapToIPv6().ToString() & vbCrLf &
                            Idiomas._Tipo & " = " & anIp.AddressFamily.ToString() & vbCrLf & vbCrLf &
                            "Deseja substituir pelo endereço IP?"

                        Dim Resposta = Funcoes.TelaMensagem(Me, "|ListComputers|" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), msgIP, True, True, "", My.Resources.ajuda, 314, 170, "finalizar")
                        ' Any result other than DialogResult.None takes the address. None puts the
                        ' chosen computer name back.
                        If Resposta <> Windows.Forms.DialogResult.None Then
                            txtServidor.Text = CStr(anIp.ToString())
                        Else
                            txtServidor.Text = ListaComputadores.lblServidor.Text.Trim
                        End If
                    Next
                Else
                    ' When the picker returns a blank name, the blank value is copied as it is.
                    txtServidor.Text = ListaComputadores.lblServidor.Text.Trim
                End If
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Resolves whatever is typed in txtServidor. Unlike the list button, this loop stops at the
    ''' first address the user accepts, and declining every address leaves the text unchanged.
    ''' </summary>
    Private Sub BtnPegaIP_Click(sender As Object, e As EventArgs) Handles btnPegaIP.Click
        Try
            Dim NomeComputadorAD As String = txtServidor.Text.Trim
            If NomeComputadorAD <> "" Then
                Dim ipEntry As System.Net.IPHostEntry
                ipEntry = System.Net.Dns.GetHostEntry(NomeComputadorAD)
                Dim arrIP() As System.Net.IPAddress = ipEntry.AddressList
                For Each anIp As System.Net.IPAddress In arrIP
                    Dim msgIP = Idiomas._Nome & " = " & NomeComputadorAD.ToString() & vbCrLf &
                        "IPV4 = " & anIp.ToString() & vbCrLf &
                        "IPV6 = " & anIp.MapToIPv6().ToString() & vbCrLf &
                        Idiomas._Tipo & " = " & anIp.AddressFamily.ToString() & vbCrLf & vbCrLf &
                        "Deseja substituir pelo endereço IP?"

                    Dim Resposta = Funcoes.TelaMensagem(Me, "|GetIP|" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), msgIP, True, True, "", My.Resources.ajuda, 314, 170, "finalizar")
                    If Resposta <> Windows.Forms.DialogResult.None Then
                        txtServidor.Text = CStr(anIp.ToString())
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try

    End Sub

    ''' <summary>
    ''' Sets the captions and tooltips from the current Idiomas strings and points the help provider
    ''' at Ajuda.chm in the application folder.
    ''' </summary>
    Public Sub TraduzirFormulario()
        Me.Text = Idiomas._TitulofrmAddComputador

        MetroTabPage1.Text = Idiomas._Geral
        MetroTabPage2.Text = Idiomas._Tela
        MetroTabPage3.Text = Idiomas._Compartilhamento
        lblAvisoCaps.Text = Idiomas._AvisoCaps
        GroupBox3.Text = Idiomas._SelecioneResolucao
        rbCustomizado.Text = Idiomas._Customizada
        rbTelaCheia.Text = Idiomas._TelaCheia
        chkFullRDP.Text = Idiomas._FullRDP
        GroupBox5.Text = Idiomas._Cores
        chkAreaTrabalho.Text = Idiomas._Redimensionar
        chkAreaTransferencia.Text = Idiomas._AreaTransferencia
        chkImpressoras.Text = Idiomas._Impressoras
        chkDiscos.Text = Idiomas._Discos
        chkDispositivos.Text = Idiomas._Dispositivos
        chkPortas.Text = Idiomas._Portas
        chkSmartCards.Text = Idiomas._Smartcards
        lblTocarAudio.Text = Idiomas._TocarAudio
        lblTelaLargura.Text = Idiomas._Largura
        lblTelaAltura.Text = Idiomas._Altura
        lblSalvando.Text = Idiomas._Salvando

        MyToolTip.SetToolTip(btnSalvar, Idiomas._Salvar)
        MyToolTip.SetToolTip(btnExcluir, Idiomas._Excluir)
        MyToolTip.SetToolTip(btnListaComputadores, Idiomas._ListaComputadores)
        MyToolTip.SetToolTip(btnPegaIP, Idiomas._ValidarIP)
        MyToolTip.SetToolTip(txtDominio, Idiomas._ComputadorMensagemDominio)
        MyToolTip.SetToolTip(txtServidor, Idiomas._ComputadorMensagemServidor)
        MyToolTip.SetToolTip(txtUsuario, Idiomas._ComputadorMensagemUsuario)
        MyToolTip.SetToolTip(cmbAutentica, Idiomas._ComputadorMensagemAutentica1 & vbNewLine & vbNewLine & Idiomas._ComputadorMensagemAutentica2 & vbNewLine & vbNewLine & Idiomas._ComputadorMensagemAutentica3)
        MyToolTip.SetToolTip(txtDisplay, Idiomas._ComputadorMensagemDisplay)

        HelpProvider1.HelpNamespace = Application.StartupPath & "\Ajuda.chm"
    End Sub

    ''' <summary>
    ''' Shared cipher object, used to decrypt the stored password when a record loads.
    ''' </summary>
    Dim Encriptacao As Cryptografia = bancodedados.Encriptacao
    Dim Linguagem As String = ""
    ''' <summary>
    ''' Language code that picks the PuTTY help text in CkTelnet_CheckedChanged.
    ''' </summary>
    Dim SiglaIdioma As String = bancodedados.VersaoIdioma
    Dim Caminho As String = Idiomas._IdiomaPadrao
    ''' <summary>
    ''' The primary screen's working area is read once, when the form is created. It is the default
    ''' custom size and the size used for the full-screen track bar position.
    ''' </summary>
    Dim curScreen As Screen = Screen.PrimaryScreen
    Dim AlturaArea As Integer = curScreen.WorkingArea.Height
    Dim LarguraArea As Integer = curScreen.WorkingArea.Width
    ''' <summary>
    ''' Drag anchor inside Panel2, set on MouseDown and read on MouseMove.
    ''' </summary>
    Dim storedx As Integer
    Dim storedy As Integer

    ''' <summary>
    ''' Fills the defaults for a new entry: a custom size equal to the working area, preset 2 (1024
    ''' x 768) and 32-bit colour.
    ''' </summary>
    Private Sub FrmComputadores_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "computadores", Me)
        nAltura.Value = AlturaArea
        nLargura.Value = LarguraArea

        MetroTrackBar1.Value = 2
        lblPixel.Text = "1024 x 768 pixel"
        lblLargura.Text = 1024
        lblAltura.Text = 768

        MetroTrackBar2.Value = 5
        lblBits.Text = "True Color 32 Bits"
        txtCor.Text = 32

        cmbAutentica.Items.Clear()
        cmbAutentica.Text = ""

        ' Item order matters because the selected index is stored in the autentica column: 0 is
        ' none, 1 is MutualAuthRequested and 2 is MutualAuthRequired.
        cmbAutentica.Items.Add(Idiomas._Nenhum)
        cmbAutentica.Items.Add("MutualAuthRequested")
        cmbAutentica.Items.Add("MutualAuthRequired")

        cmbAudio.Items.Clear()
        cmbAudio.Text = ""
        ' The audio index is stored the same way: 0 is local, 1 is server and 2 is disabled.
        cmbAudio.Items.Add(New ComboTagLista("Local", 0, Nothing))
        cmbAudio.Items.Add(New ComboTagLista(Idiomas._Servidor, 1, Nothing))
        cmbAudio.Items.Add(New ComboTagLista(Idiomas._Desabilitado, 2, Nothing))

        ' These defaults stay whenever a loaded record has NULL in autentica or audio.
        cmbAutentica.SelectedIndex = 2
        cmbAudio.SelectedIndex = 1

        ' Without a commercial registration, the extra features and the IP lookup buttons are
        ' disabled, and a registration link is shown instead.
        If bancodedados.VerificaRegistroSoftwareComercial(Licensas.Registrado) = False Then
            chkRedimensionar.Enabled = False
            chkAreaTrabalho.Enabled = False
            MetroTabPage4.Enabled = False
            btnListaComputadores.Enabled = False
            btnPegaIP.Enabled = False
            LabelLinkRegistro.Visible = True
        Else
            LabelLinkRegistro.Visible = False
        End If

        'CRIA MENU DE OPÇÕES DE IMAGENS PARA OS COMPUTADORES
        Dim CodigoImagem As Integer = FrmTelaInicial.ListaImagens24x24.Images.Count - 1
        ' Builds a row of 20x20 clickable thumbnails from the main form's image list, one per key.
        ' Each sits at x = i*20, so the third image (i = 2) starts at 40. Each box pairs the i-th
        ' key with the image at index i and is named after the key without ".png".
        Dim i As Integer = 0
        For Each ImagemNome In FrmTelaInicial.ListaImagens24x24.Images.Keys
            Dim mnuPicBox = New PictureBox
            If i <= CodigoImagem Then
                mnuPicBox.Width = 20
                mnuPicBox.Height = 20
                mnuPicBox.Top = 0
                mnuPicBox.Left = i * 20
                mnuPicBox.SizeMode = PictureBoxSizeMode.StretchImage
                mnuPicBox.BorderStyle = BorderStyle.None
                mnuPicBox.Cursor = Cursors.Hand
                mnuPicBox.Name = ImagemNome.Replace(".png", "")
                mnuPicBox.Image = New Bitmap(FrmTelaInicial.ListaImagens24x24.Images(i))
                AddHandler mnuPicBox.Click, AddressOf MnuPicBox_Clicked
                Panel6.Controls.Add(mnuPicBox)
            End If
            i += 1
        Next

        MetroControleTab.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Copies the clicked thumbnail's name into txtImagem, which is the value SalvarRegistro
    ''' stores, and shows its image in picImagem.
    ''' </summary>
    Private Sub MnuPicBox_Clicked(sender As Object, e As EventArgs)
        Dim pb = TryCast(sender, PictureBox)
        pb.BorderStyle = BorderStyle.None
        If pb IsNot Nothing Then
            txtImagem.Text = pb.Name.ToString()
            picImagem.Image = pb.Image
        End If
    End Sub
    ''' <summary>
    ''' Loads the record whose id is in lblCodigo. The timer is switched off first, so the load runs
    ''' once each time the timer is enabled. Text in lblCodigo that is not a number makes CInt
    ''' throw, and the Catch reports it.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim conn As OleDbConnection = New OleDbConnection(bancodedados.CONNECTION_STRING)
        Dim consulta As String = ""

        Timer1.Enabled = False
        Dim registro As OleDbDataReader = Nothing
        Try
            conn.Open()
            consulta = "SELECT * FROM equipamentos WHERE id = ?"
            Dim cmdSelect As OleDbCommand = New OleDbCommand(consulta, conn)
            cmdSelect.Parameters.AddWithValue("@id", CInt(lblCodigo.Text))
            registro = cmdSelect.ExecuteReader()
            ' Both size modes are cleared so that only the stored record decides which one ends up
            ' checked.
            rbCustomizado.Checked = False
            rbTelaCheia.Checked = False
            While registro.Read()
                bancodedados.AjustaTabelaEquipamentos(registro("id").ToString, registro("endereco").ToString)
                If registro("telacheia").ToString = "1" Then
                    rbTelaCheia.Checked = True
                    MetroTrackBar1.Value = 7
                    lblPixel.Text = "Tela Cheia"
                End If
                Dim Imagem As String = registro("imagem").ToString
                ' Finds the image by its lowercase name in the main form's 24x24 list and shows
                ' that entry.
                Dim CodigoImagem As Integer = Funcoes.CodigoImagem(FrmTelaInicial.ListaImagens24x24, Imagem.ToLower)
                txtImagem.Text = Imagem
                picImagem.Image = FrmTelaInicial.ListaImagens24x24.Images(CodigoImagem)

                txtServidor.Text = registro("endereco").ToString
                txtPorta.Text = registro("portardp").ToString
                txtDisplay.Text = registro("titulo").ToString
                txtLocalizacao.Text = registro("localizacao").ToString
                txtDominio.Text = registro("dominio").ToString
                txtUsuario.Text = registro("usuario").ToString

                ' The password is stored encrypted and decrypted only for display in the form.
                txtSenha.Text = Encriptacao.DecryptData(registro("senha").ToString)

                ' Flags are stored as "1"/"0" text, and any other value, including NULL, leaves
                ' the box unchecked.
                chkSalvar.Checked = IIf(registro("salvarsenha").ToString = "1", True, False)
                chkConectar.Checked = IIf(registro("autoconectar").ToString = "1", True, False)
                ' The areatrabalho column holds the clipboard option and MinhaAreaTrabalho holds
                ' the resize option. SalvarRegistro writes them with the same pairing.
                chkAreaTransferencia.Checked = IIf(registro("areatrabalho").ToString = "1", True, False)
                chkImpressoras.Checked = IIf(registro("impressoras").ToString = "1", True, False)
                chkDiscos.Checked = IIf(registro("discos").ToString = "1", True, False)
                chkDispositivos.Checked = IIf(registro("dispositivos").ToString = "1", True, False)
                chkPortas.Checked = IIf(registro("portas").ToString = "1", True, False)
                chkSmartCards.Checked = IIf(registro("smartcards").ToString = "1", True, False)
                chkFullRDP.Checked = IIf(registro("FullRDP").ToString = "1", True, False)
                chkAreaTrabalho.Checked = IIf(registro("MinhaAreaTrabalho").ToString = "1", True, False)
                lblAltura.Text = registro("altura").ToString
                lblLargura.Text = registro("largura").ToString
                txtCor.Text = registro("cor").ToString
                chkTelnet.Checked = IIf(registro("telnet").ToString = "1", True, False)
                txtPortaTelnet.Text = registro("portatelnet").ToString
                txtLinhaTelnet.Text = registro("linhatelnet").ToString
                txtDescricao.Text = registro("descricao").ToString

                ' A NULL index keeps the default chosen in Load.
                If IsDBNull(registro("autentica")) = False Then
                    cmbAutentica.SelectedIndex = CType(registro("autentica"), Integer)
                End If

                If IsDBNull(registro("audio")) = False Then
                    cmbAudio.SelectedIndex = CType(registro("audio"), Integer)
                End If
                If cmbAudio.SelectedIndex = 0 Or cmbAudio.SelectedIndex = 1 Then
                    PicAudio.Image = My.Resources.som16x16
                Else
                    PicAudio.Image = My.Resources.som16x16off
                End If

                If IsDBNull(registro("cor")) = False Then
                    txtCor.Text = CType(registro("cor"), String)
                End If

                ' Maps the stored depth to a track bar position, so "24" gives position 4. Any
                ' other value leaves the track bar where it was.
                If txtCor.Text = "8" Then
                    MetroTrackBar2.Value = 1
                    lblBits.Text = "8 bits"
                ElseIf txtCor.Text = "15" Then
                    MetroTrackBar2.Value = 2
                    lblBits.Text = "High Color 15 bits"
                ElseIf txtCor.Text = "16" Then
                    MetroTrackBar2.Value = 3
                    lblBits.Text = "High Color 16 bits"
                ElseIf txtCor.Text = "24" Then
                    MetroTrackBar2.Value = 4
                    lblBits.Text = "True Color 24 bits"
                ElseIf txtCor.Text = "32" Then
                    MetroTrackBar2.Value = 5
                    lblBits.Text = "True Color 32 bits"
                End If
                ' Only the width picks the preset. A stored 1280 x 720 selects the 1280 preset and
                ' its label, while lblAltura and nAltura keep 720.
                If lblLargura.Text = "800" Then
                    rb800x600.Checked = True
                    MetroTrackBar1.Value = 1
                    lblPixel.Text = "800 x 600 pixel"
                ElseIf lblLargura.Text = "1024" Then
                    rb1024x768.Checked = True
                    MetroTrackBar1.Value = 2
                    lblPixel.Text = "1024 x 768 pixel"
                ElseIf lblLargura.Text = "1280" Then
                    rb1280x1024.Checked = True
                    MetroTrackBar1.Value = 3
                    lblPixel.Text = "1280 x 1024 pixel"
                ElseIf lblLargura.Text = "1366" Then
                    rb1366x768.Checked = True
                    MetroTrackBar1.Value = 4
                    lblPixel.Text = "1366 x 768 pixel"
                ElseIf lblLargura.Text = "1600" Then
                    rb1600x1200.Checked = True
                    MetroTrackBar1.Value = 5
                    lblPixel.Text = "1600 x 1200 pixel"
                ElseIf lblLargura.Text = "1920" Then
                    rb1920x1200.Checked = True
                    MetroTrackBar1.Value = 6
                    lblPixel.Text = "1920 x 1200 pixel"
                Else
                    rbCustomizado.Checked = True
                    MetroTrackBar1.Value = 7
                    lblPixel.Text = lblLargura.Text & " x " & lblAltura.Text & " pixel"
                End If
                ' A value outside a NumericUpDown's Minimum/Maximum range throws, and the Catch
                ' below reports it.
                nLargura.Value = Val(lblLargura.Text)
                nAltura.Value = Val(lblAltura.Text)

                ' Full screen is applied again after the width mapping so that it overrides the
                ' preset chosen above. This only happens when MinhaAreaTrabalho is not NULL.
                If IsDBNull(registro("MinhaAreaTrabalho")) = False Then
                    If registro("telacheia").ToString = "1" Then
                        rbTelaCheia.Checked = True
                        MetroTrackBar1.Value = 7
                        lblPixel.Text = "Tela Cheia"
                    End If
                End If

                Dim CodGrupo = CType(registro("grupo"), String)
                txtGrupo.Text = CodGrupo

                ' Checking the box also raises ChkAreaTrabalho_CheckedChanged, and both keep
                ' Panel3 disabled while resizing is on.
                If IsDBNull(registro("MinhaAreaTrabalho")) = False Then
                    If registro("MinhaAreaTrabalho") = "1" Then
                        chkAreaTrabalho.Checked = True
                        Panel3.Enabled = False
                    Else
                        chkAreaTrabalho.Checked = False
                        Panel3.Enabled = True
                    End If
                End If
                ' The favourite button only appears for records already marked: SalvarFavoritos takes
                ' a marked record out of the favourites, and BtnFavoritos_Click then hides the button.
                If bancodedados.EhFavorito(CInt(lblCodigo.Text)) = True Then BtnFavoritos.Visible = True Else BtnFavoritos.Visible = False

            End While

            ' The Finally block closes the reader and connection again on both the normal path and
            ' the error path.
            registro.Close()
            conn.Close()
            txtDominio.Focus()

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), ex.Message, "erro64x64")
        Finally
            If registro IsNot Nothing Then registro.Close()
            conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Audio icon: local (0) and server (1) show sound on, and disabled (2) shows sound off.
    ''' </summary>
    Private Sub CmbAudio_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAudio.SelectedIndexChanged
        If cmbAudio.SelectedIndex = 0 Or cmbAudio.SelectedIndex = 1 Then
            PicAudio.Image = My.Resources.som16x16
        Else
            PicAudio.Image = My.Resources.som16x16off
        End If
    End Sub
    ''' <summary>
    ''' While the resize option is on, the screen-size panel is locked.
    ''' </summary>
    Private Sub ChkAreaTrabalho_CheckedChanged(sender As Object, e As EventArgs) Handles chkAreaTrabalho.CheckedChanged
        If chkAreaTrabalho.Checked = True Then
            Panel3.Enabled = False
        Else
            Panel3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The caps-lock warning is only relevant while the address box has focus.
    ''' </summary>
    Private Sub TxtServidor_LostFocus(sender As Object, e As EventArgs) Handles txtServidor.LostFocus
        lblAvisoCaps.Visible = False
        If txtServidor.Text.Trim = "" Then Return
    End Sub
    Private Sub TxtServidor_GotFocus(sender As Object, e As EventArgs) Handles txtServidor.GotFocus
        If My.Computer.Keyboard.CapsLock = True Then
            lblAvisoCaps.Visible = True
        Else
            lblAvisoCaps.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Keyboard shortcuts go through the same Click handlers as the buttons: Ctrl+S saves,
    ''' Ctrl+Delete deletes, and Escape asks before closing. Enter is handed to
    ''' Funcoes.Enter_Para_Tab first.
    ''' </summary>
    Private Sub FrmComputadores_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Funcoes.Enter_Para_Tab(e)
        If e.Control And e.KeyCode = Keys.S Then
            btnSalvar.PerformClick()
        ElseIf e.Control And e.KeyCode = Keys.Delete Then
            btnExcluir.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            Dim confirmacao As DialogResult = Windows.Forms.DialogResult.None
            ' A new record with the server or the display name filled gets the new-record prompt.
            If lblAcao.Text = "novo" And (txtServidor.Text.Trim <> "" Or txtDisplay.Text.Trim <> "") Then
                Idiomas.Traduzir()
                Dim frmF = New FrmFinalizar
                frmF.btnSim.Text = Idiomas._Sim
                frmF.btnNao.Text = Idiomas._Nao
                frmF.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007")
                frmF.lblMensagem.Text = Idiomas._CancelaNovoComputador
                frmF.chkMostrar.Visible = False
                confirmacao = frmF.ShowDialog(Me)
                frmF.Dispose()
                If confirmacao = Windows.Forms.DialogResult.OK Then
                    Me.Close()
                End If
            Else
                ' Edited records, and new ones still empty, get the generic cancel prompt. The
                ' form closes only on OK.
                confirmacao = Funcoes.TelaMensagem(Me, "|KeyDownComputers|" & Idiomas._Computadores, Idiomas._DesejaCancelarFormulario, True, True, "", My.Resources.ajuda, 314, 133, "finalizar")
                If confirmacao = Windows.Forms.DialogResult.OK Then Me.Close()
            End If
        End If
        ' The caps-lock warning is refreshed on every key, whichever control has focus.
        If My.Computer.Keyboard.CapsLock = True Then
            lblAvisoCaps.Visible = True
        Else
            lblAvisoCaps.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Padlock icon: index 0 (no authentication) is open, and both mutual-auth choices are closed.
    ''' </summary>
    Private Sub CmbAutentica_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAutentica.SelectedIndexChanged
        If cmbAutentica.SelectedIndex = 0 Then
            PicAutentica.Image = My.Resources.padlockopen16x16
        Else
            PicAutentica.Image = My.Resources.padlockclose16x16
        End If
    End Sub

    ''' <summary>
    ''' Custom size and full screen exclude each other, and custom size also clears FullRDP.
    ''' </summary>
    Private Sub RbCustomizado_CheckedChanged(sender As Object, e As EventArgs) Handles rbCustomizado.CheckedChanged
        If rbCustomizado.Checked = True Then
            rbTelaCheia.Checked = False
            chkFullRDP.Checked = False
        End If
    End Sub

    Private Sub RbTelaCheia_CheckedChanged(sender As Object, e As EventArgs) Handles rbTelaCheia.CheckedChanged
        If rbTelaCheia.Checked = True Then
            rbCustomizado.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' FullRDP forces full screen. The rbTelaCheia handler then clears the custom option, so no
    ''' event loop follows.
    ''' </summary>
    Private Sub ChkFullRDP_CheckedChanged(sender As Object, e As EventArgs) Handles chkFullRDP.CheckedChanged
        If chkFullRDP.Checked = True Then
            rbTelaCheia.Checked = True
            rbCustomizado.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Allows backspace (8) and the digits '0'–'9' (48–57) and drops every other typed character.
    ''' </summary>
    Private Sub TxtPorta_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPorta.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The main form's device list is rebuilt on every close, whether or not anything was saved.
    ''' </summary>
    Private Sub FrmComputadores_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FrmTelaInicial.ListaTodosDispositivos("")
    End Sub

    ''' <summary>
    ''' Delete is a soft delete. The row is flagged D_E_L_E_T_='S' and stays in the table.
    ''' </summary>
    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles btnExcluir.Click
        Dim Resposta = Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), $"{Idiomas._Excluir} {txtDisplay.Text.Trim} ?", True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar")

        If Resposta = Windows.Forms.DialogResult.OK Then

            Dim conn As OleDbConnection = New OleDbConnection(bancodedados.CONNECTION_STRING)
            Dim cmdSQLEQUIPAMENTOS As New OleDbCommand

            Dim consulta As String = ""

            Try
                cmdSQLEQUIPAMENTOS.Connection = conn
                cmdSQLEQUIPAMENTOS.CommandType = CommandType.Text
                conn.Open()
                cmdSQLEQUIPAMENTOS.CommandText = "UPDATE equipamentos SET D_E_L_E_T_='S' WHERE id = ?"
                cmdSQLEQUIPAMENTOS.Parameters.AddWithValue("@id", CInt(lblCodigo.Text))
                cmdSQLEQUIPAMENTOS.ExecuteNonQuery()

                ' Rebuilds the group's tab on the main form so the removed entry disappears. For
                ' group 3 the tab key is "CONEXOES#3".
                Dim AbaSelecionada As String = "CONEXOES#" & txtGrupo.Text
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
                dispositivos.RemoverTab(FrmTelaInicial.ControleTab, AbaSelecionada)
                dispositivos.AbrirConexaoGrupo(AbaSelecionada, bancodedados.NomeGrupo(txtGrupo.Text), FrmTelaInicial.cmbTextoConexao, FrmTelaInicial.ControleTab)

                ' DialogResult OK tells the caller the record changed.
                DialogResult = Windows.Forms.DialogResult.OK
                Close()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            Finally
                conn.Close()
            End Try
            lblSalvando.Visible = False
        End If
    End Sub
    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        SalvarRegistro()
    End Sub

    ''' <summary>
    ''' The Telnet port and line boxes follow the checkbox. The help text is shown only when the
    ''' configured Telnet program's name contains "putty".
    ''' </summary>
    Private Sub CkTelnet_CheckedChanged(sender As Object, e As EventArgs) Handles chkTelnet.CheckedChanged
        txtPortaTelnet.Enabled = chkTelnet.Checked
        txtLinhaTelnet.Enabled = chkTelnet.Checked
        Dim NomeArquivoTelnet As String = bancodedados.ExisteProgramaTelnet

        If NomeArquivoTelnet.ToLower.Contains("putty") Then
            rtbSobreTelnet.Visible = chkTelnet.Checked
            Dim nomeDoArquivo = ""
            ' Any language other than English falls back to the Portuguese help file. Because of
            ' Option Compare Text, "pt-br" also matches.
            If SiglaIdioma = "PT-BR" Then
                nomeDoArquivo = "\putty-pt.txt"
            ElseIf SiglaIdioma = "EN" Then
                nomeDoArquivo = "\putty-en.txt"
            Else
                nomeDoArquivo = "\putty-pt.txt"
            End If
            rtbSobreTelnet.Text = Funcoes.AbrirArquivoTexto(nomeDoArquivo)
            rtbSobreTelnet.DetectUrls = True
        End If
        txtPortaTelnet.Focus()
    End Sub
    Private Sub RtbSobreTelnet_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles rtbSobreTelnet.LinkClicked
        ' Links found in the help text open with the shell's default handler.
        System.Diagnostics.Process.Start(e.LinkText)
    End Sub
    Private Sub RtbSobreTelnet_TextChanged(sender As Object, e As EventArgs) Handles rtbSobreTelnet.TextChanged
        Dim linhas As Integer = rtbSobreTelnet.Lines.Count
        ' The scroll bar appears only when the help text has more than six lines.
        If linhas > 6 Then
            rtbSobreTelnet.ScrollBars = RichTextBoxScrollBars.Vertical
        Else
            rtbSobreTelnet.ScrollBars = RichTextBoxScrollBars.None
        End If
    End Sub

    Private Sub TxtPortaTelnet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPortaTelnet.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub LabelLinkRegistro_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LabelLinkRegistro.LinkClicked
        Funcoes.NavigateWebURL(bancodedados.LinkParaRegistro, "default")
    End Sub
    ''' <summary>
    ''' Gathers every control into the values for bancodedados.SalvarEquipamentos. Server, display
    ''' name and group are required, and if any is blank the method stops before touching the
    ''' database.
    ''' </summary>
    Private Sub SalvarRegistro()
        lblSalvando.Visible = True
        PicValidacao.Image = Nothing

        Dim img = New MemoryStream()
        Dim CaminhoApp = Application.StartupPath & "\"

        If txtServidor.Text.Trim = "" Or txtDisplay.Text.Trim = "" Or txtGrupo.Text.Trim = "" Then
            lblSalvando.Visible = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & Idiomas._CamposObrigatorios, "erro64x64")
            Return
        End If

        Dim Imagem As String = txtImagem.Text.Trim
        Dim Servidor As String = txtServidor.Text.Trim
        Dim Porta As String = txtPorta.Text.Trim
        Dim Display As String = txtDisplay.Text.Trim
        Dim Localizacao As String = txtLocalizacao.Text.Trim
        Dim Dominio As String = txtDominio.Text.Trim
        Dim Usuario = txtUsuario.Text.Trim
        Dim Senha = txtSenha.Text.Trim

        ' Boolean options travel as "1"/"0" strings, the same form Timer1_Tick reads back.
        Dim SalvarSenha As String = IIf(chkSalvar.Checked, "1", "0")
        Dim Conectacliquedois As String = IIf(chkConectar.Checked, "1", "0")
        Dim Altura As Integer = Val(lblAltura.Text)
        Dim Largura As Integer = Val(lblLargura.Text)
        Dim Telacheia As String = IIf(rbTelaCheia.Checked, "1", "0")

        Dim areatrabalho As String = IIf(chkAreaTransferencia.Checked, "1", "0")
        Dim minhaareatrabalho As String = IIf(chkAreaTrabalho.Checked, "1", "0")

        Dim Impressoras As String = IIf(chkImpressoras.Checked, "1", "0")
        Dim Discos As String = IIf(chkDiscos.Checked, "1", "0")
        Dim CompartilhaDispositivos As String = IIf(chkDispositivos.Checked, "1", "0")
        Dim Portas As String = IIf(chkPortas.Checked, "1", "0")
        Dim SmartCards As String = IIf(chkSmartCards.Checked, "1", "0")

        ' The combo indices are saved directly, so the item order built in Load has to stay fixed.
        Dim Autentica As Integer = cmbAutentica.SelectedIndex
        Dim Audio As Integer = cmbAudio.SelectedIndex
        Dim Cor As Integer = Val(txtCor.Text)
        Dim Grupo As String = txtGrupo.Text

        Dim Telnetporta As String = txtPortaTelnet.Text
        Dim telnet As String = IIf(chkTelnet.Checked, "1", "0")
        Dim Telnetlinha As String = txtLinhaTelnet.Text
        Dim Descricao As String = txtDescricao.Text

        Dim Redimensionar As String = IIf(chkRedimensionar.Checked, "1", "0")
        Dim FullRDP As String = IIf(chkFullRDP.Checked, "1", "0")

        If Altura = 0 Then Telacheia = "1" ' Ele não reconhece altura 0, manda a tela cheia

        ' In custom mode the numeric boxes win over the labels. nLargura = 1440 saves 1440
        ' whatever lblLargura shows.
        If rbCustomizado.Checked Then
            Altura = nAltura.Value
            Largura = nLargura.Value
        End If

        Dim Arquivo As String = CaminhoApp & "PC_" & Servidor.Trim.Replace(" ", "").Replace("'", "").Replace("""", "").Replace(".", "").Replace(":", "") & ".ini"
        Dim Display2 As String = Display.Trim.Replace(" ", "").Replace("'", "").Replace("""", "").Replace(".", "")
        If Arquivo = vbNullString Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & Idiomas._ArquivoNaoExiste, "erro64x64")
        Else
            Try

                ' The lowercase mode and the record id go with the values, and SalvarEquipamentos
                ' decides between insert and update. False is reported as the address already
                ' existing.
                If bancodedados.SalvarEquipamentos(Grupo, "computadores", Imagem, Servidor, Porta, Display, Localizacao, Dominio, Usuario, Senha, SalvarSenha,
                                                   Conectacliquedois, Altura, Largura, Telacheia, areatrabalho, Impressoras, Discos, CompartilhaDispositivos,
                                                   Portas, SmartCards, Autentica, Audio, Cor, Telnetporta, Telnetlinha, telnet, Descricao, Redimensionar, FullRDP, minhaareatrabalho, lblAcao.Text.ToLower, lblCodigo.Text) = True Then
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso & vbNewLine & Idiomas._NovasAlteracoesComputador, "confirmar64x64")
                    DialogResult = Windows.Forms.DialogResult.OK
                    ' Sets the shared lSalvarComputador flag in bancodedados before closing with
                    ' OK.
                    bancodedados.lSalvarComputador = True
                    Close()
                Else
                    PicValidacao.Image = My.Resources.erro
                    lblErro.Text = Idiomas._Endereco & " " & Idiomas._JaExiste
                    lblSalvando.Visible = False
                    txtServidor.Focus()
                End If

            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                lblSalvando.Visible = False
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            End Try
        End If
        lblSalvando.Visible = False
    End Sub

    ''' <summary>
    ''' Picking a position clears both radio buttons, then positions 1–6 set fixed sizes (position 4
    ''' gives 1366 x 768). Position 7 sets the working area size and turns on full screen.
    ''' </summary>
    Private Sub MetroTrackBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles MetroTrackBar1.Scroll
        Dim tTrack = MetroTrackBar1.Value

        rbCustomizado.Checked = False
        rbTelaCheia.Checked = False
        lblPixel.Text = CStr(tTrack)
        If tTrack = 1 Then
            lblPixel.Text = "800 x 600 pixel"
            lblLargura.Text = CStr(800)
            lblAltura.Text = CStr(600)
        ElseIf tTrack = 2 Then
            lblPixel.Text = "1024 x 768 pixel"
            lblLargura.Text = CStr(1024)
            lblAltura.Text = CStr(768)
        ElseIf tTrack = 3 Then
            lblPixel.Text = "1280 x 1024 pixel"
            lblLargura.Text = CStr(1280)
            lblAltura.Text = CStr(1024)
        ElseIf tTrack = 4 Then
            lblPixel.Text = "1366 x 768 pixel"
            lblLargura.Text = CStr(1366)
            lblAltura.Text = CStr(768)
        ElseIf tTrack = 5 Then
            lblPixel.Text = "1600 x 1200 pixel"
            lblLargura.Text = CStr(1600)
            lblAltura.Text = CStr(1200)
        ElseIf tTrack = 6 Then
            lblPixel.Text = "1920 x 1200 pixel"
            lblLargura.Text = CStr(1920)
            lblAltura.Text = CStr(1200)
        ElseIf tTrack = 7 Then
            lblPixel.Text = "Tela Cheia"
            lblLargura.Text = CStr(LarguraArea)
            lblAltura.Text = CStr(AlturaArea)
            rbTelaCheia.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Colour positions: 1 is 8, 2 is 15, 3 is 16, 4 is 24 and 5 is 32 bits. This is the reverse of
    ''' the mapping in Timer1_Tick.
    ''' </summary>
    Private Sub MetroTrackBar2_Scroll(sender As Object, e As ScrollEventArgs) Handles MetroTrackBar2.Scroll
        Dim tTrack2 = MetroTrackBar2.Value
        If tTrack2 = 1 Then
            lblBits.Text = "8 Bits"
            txtCor.Text = CStr(8)
        ElseIf tTrack2 = 2 Then
            lblBits.Text = "High Color 15 bits"
            txtCor.Text = CStr(15)
        ElseIf tTrack2 = 3 Then
            lblBits.Text = "High Color 16 bits"
            txtCor.Text = CStr(16)
        ElseIf tTrack2 = 4 Then
            lblBits.Text = "True Color 24 Bits"
            txtCor.Text = CStr(24)
        ElseIf tTrack2 = 5 Then
            lblBits.Text = "True Color 32 Bits"
            txtCor.Text = CStr(32)
        End If

    End Sub

    ''' <summary>
    ''' Reformats the text when focus leaves, using the program-wide FormatoLetra setting. The
    ''' description and location boxes below do the same.
    ''' </summary>
    Private Sub TxtDisplay_LostFocus(sender As Object, e As EventArgs) Handles txtDisplay.LostFocus
        txtDisplay.Text = bancodedados.FormatarTexto(txtDisplay.Text, bancodedados.FormatoLetra)
    End Sub

    Private Sub TxtLocalizacao_LostFocus(sender As Object, e As EventArgs) Handles txtLocalizacao.LostFocus
        txtLocalizacao.Text = bancodedados.FormatarTexto(txtLocalizacao.Text, bancodedados.FormatoLetra)
    End Sub

    Private Sub TxtDescricao_LostFocus(sender As Object, e As EventArgs) Handles txtDescricao.LostFocus
        txtDescricao.Text = bancodedados.FormatarTexto(txtDescricao.Text, bancodedados.FormatoLetra)
    End Sub

    ''' <summary>
    ''' The button is hidden after a successful SalvarFavoritos, and a failed call leaves it
    ''' visible.
    ''' </summary>
    Private Sub BtnFavoritos_Click(sender As Object, e As EventArgs) Handles BtnFavoritos.Click
        If bancodedados.SalvarFavoritos(lblCodigo.Text, txtGrupo.Text, bancodedados.BuscarGrupoPrincipal(CInt(lblCodigo.Text))) = True Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
            BtnFavoritos.Visible = False
        End If
    End Sub

    Private Sub BtnRepete_Click(sender As Object, e As EventArgs) Handles BtnRepete.Click
        ' Copies the address into the display name, which also re-runs TxtDisplay_TextChanged and
        ' so the button rules.
        txtDisplay.Text = txtServidor.Text.Trim
    End Sub
End Class
