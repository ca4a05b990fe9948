' Edits, creates and deletes one device record in the equipamentos table, and lets the user pick
' an icon for it. Timer1 loads the record whose id is in lblCodigo. The TextChanged and Validated
' handlers decide whether Save and Delete are enabled, using the action text in lblAcao. Save and
' delete both go through bancodedados.SalvarDispositivos with an action string and the record id.
' On success they reopen the group's tab on FrmTelaInicial and close with DialogResult.OK, and
' FormClosing then refreshes the main device list. Option Compare Text makes every string
' comparison here case-insensitive, so "novo" also matches "Novo".
Option Compare Text
Imports System.Data.OleDb
Imports System.IO
Public Class FrmDispositivos
    ''' <summary>
    ''' Pointer offset inside Panel2 at the moment of the press, read by Panel2_MouseMove to drag
    ''' the borderless window.
    ''' </summary>
    Dim storedx As Integer
    Dim storedy As Integer
    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove
        ' Shifts the form by how far the pointer has moved from the press point. For example,
        ' pressed at X=10 and now at X=25, Left grows by 15. Because the form follows the pointer,
        ' e.X drifts back toward storedx, so each event applies only the new movement.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then Me.Left = e.X - storedx + Me.Left
        If e.Button = System.Windows.Forms.MouseButtons.Left Then Me.Top = e.Y - storedy + Me.Top
    End Sub
    ''' <summary>
    ''' Enter_Para_Tab sees every key first. Ctrl+S and Ctrl+Delete go through PerformClick, so the
    ''' shortcuts run the same handlers as the Save and Delete buttons.
    ''' </summary>
    Private Sub FrmDispositivos_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Enter_Para_Tab(e)
        If e.Control = True AndAlso e.KeyCode = Keys.S Then 'Salvar
            btnSalvar.PerformClick()
        ElseIf e.Control = True AndAlso e.KeyCode = Keys.Delete Then
            btnExcluir.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then 'Fechar
            ' Escape asks for confirmation only for a new record that already has an address. In
            ' any other state this handler does nothing for Escape.
            If lblAcao.Text = "novo" And txtEndereco.Text.Trim <> "" Then

                ' Traduzir runs before the dialog reads _Sim, _Nao and _CancelaNovoDispositivo.
                Traduzir()
                Dim info As New FrmFinalizar
                info.btnSim.Text = _Sim
                info.btnNao.Text = _Nao
                info.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10007")
                info.lblMensagem.Text = _CancelaNovoDispositivo
                info.chkMostrar.Visible = False
                Dim result As DialogResult = info.ShowDialog(Me)
                ' The result is taken before disposing, and only OK closes this form.
                info.Dispose()
                If (result = DialogResult.OK) Then Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the record once: the timer disables itself first so later ticks do not reload it. A
    ''' non-numeric lblCodigo makes CInt throw, which lands in the Catch that logs and shows the
    ''' error popup.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim conn As New OleDbConnection(CONNECTION_STRING)
        Dim SQL As String = ""
        Timer1.Enabled = False
        Try
            conn.Open()
            SQL = "SELECT * FROM equipamentos WHERE id = ?"
            Dim command As New OleDbCommand(SQL, conn)
            ' OleDb binds ? placeholders by position, so the "@id" name does not matter, only the
            ' order of added parameters.
            command.Parameters.AddWithValue("@id", CInt(lblCodigo.Text))
            Dim reader As OleDbDataReader = command.ExecuteReader()
            Dim cont As Integer = 0
            ' With no matching row the fields keep their current text. With several rows each one
            ' overwrites the last.
            While reader.Read()

                Me.txtEndereco.Text = reader("endereco").ToString : Me.txtNome.Text = reader("titulo").ToString
                Me.txtLocalizacao.Text = reader("localizacao").ToString : Me.txtTipo.Text = reader("tipo").ToString
                Me.txtDescricao.Text = reader("descricao").ToString
                Me.txtGrupo.Text = reader("grupo").ToString
                Dim nomeImagem As String = reader("imagem").ToString
                ' The name is lowercased before lookup, and the returned index picks the preview
                ' image shown in picImagem.
                Dim indiceImagem As Integer = CodigoImagem(ListaImagens24x24, nomeImagem.ToLower)
                Me.txtImagem.Text = nomeImagem
                Me.picImagem.Image = ListaImagens24x24.Images(indiceImagem)
                ' The favourites button is shown only for records EhFavorito reports as marked.
                If bancodedados.EhFavorito(CInt(lblCodigo.Text)) Then BtnFavoritos.Visible = True Else BtnFavoritos.Visible = False
            End While
            reader.Close()
            conn.Close()
            txtGrupo.Focus()
        Catch es As Exception
            ErrorLogs.Logerrors(es)
            Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro, "erro64x64")
            ' The connection is also closed on the failure path.
            conn.Close()
        End Try
    End Sub
    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        SalvarRegistro()
    End Sub
    ''' <summary>
    ''' ValidarEndereco receives the icon and error label so it can show its own failure state.
    ''' Success here only clears that state; re-enabling the buttons is left to the TextChanged
    ''' handlers.
    ''' </summary>
    Private Sub TxtEndereco_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndereco.Validated
        Dim resposta As Boolean = Validar.ValidarEndereco(txtEndereco.Text.Trim, txtEndereco, PicValidacao, lblErro)
        If resposta = False Then
            btnSalvar.Enabled = False : btnExcluir.Enabled = False
        Else
            PicValidacao.Image = My.Resources.confirmar24x24 : lblErro.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Checks the text with IsValidIP and, on failure, shows the error icon and message and returns
    ''' focus to the address box.
    ''' </summary>
    Public Sub ValidaEnderecoIP(ByVal IP As String)
        Dim valido As Boolean = Validar.IsValidIP(IP)
        If valido = False Then
            PicValidacao.Image = My.Resources.erro
            lblErro.Text = "(" & _EnderecoInvalido & ")" : txtEndereco.Focus()
        Else
            PicValidacao.Image = My.Resources.confirmar24x24 : lblErro.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets the title, saving label and button tooltips from the shared text values. Load calls it
    ''' before TraduzirTextosFormulario.
    ''' </summary>
    Sub TraduzirFormulario()
        Text = _Dispositivos
        lblSalvando.Text = _Salvando
        ToolTip1.SetToolTip(btnSalvar, _Salvar)
        ToolTip1.SetToolTip(btnExcluir, _Excluir)
    End Sub
    Private Sub FrmDispositivos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TraduzirFormulario()
        TraduzirTextosFormulario(_IdiomaPadrao, "dispositivos", Me)
        ' maxImagem is the last valid index; the guard below keeps cont inside the image list.
        Dim maxImagem As Integer = FrmTelaInicial.ListaImagens24x24.Images.Count - 1
        Dim cont As Integer = 0
        For Each a As String In FrmTelaInicial.ListaImagens24x24.Images.Keys
            Dim pb As New PictureBox
            If Not cont > maxImagem Then
                pb.Width = 20 : pb.Height = 20 : pb.Top = 0
                ' Thumbnails sit in one row of 20-pixel boxes. With five images, cont runs 0 to 4
                ' and Left is 0, 20, 40, 60, 80.
                pb.Left = cont * 20 : pb.SizeMode = PictureBoxSizeMode.StretchImage
                pb.BorderStyle = BorderStyle.None : pb.Cursor = Cursors.Hand
                ' The key without ".png" becomes the box name, and that name is what a click
                ' copies into txtImagem. For example, "servidor.png" becomes "servidor".
                pb.Name = a.Replace(".png", "")
                ' New Bitmap gives each box its own image copy rather than the list's image.
                pb.Image = New Bitmap(FrmTelaInicial.ListaImagens24x24.Images(cont))
                AddHandler pb.Click, AddressOf MnuPicBox_Clicked
                Panel3.Controls.Add(pb)
            End If
            cont += 1
        Next
        txtEndereco.Focus()
        ' Alpha 25 gives the picker panel a faint blue tint over the form.
        PainelFundo.Visible = True : PainelFundo.BackColor = Color.FromArgb(25, Color.Blue)
    End Sub
    ''' <summary>
    ''' A thumbnail click puts its name in txtImagem and its picture in picImagem. SalvarRegistro
    ''' lowercases that name when saving.
    ''' </summary>
    Private Sub MnuPicBox_Clicked(sender As Object, e As System.EventArgs)
        Dim nome As PictureBox = TryCast(sender, PictureBox)
        nome.BorderStyle = BorderStyle.None
        If nome IsNot Nothing Then
            txtImagem.Text = nome.Name.ToString : picImagem.Image = nome.Image
        End If
    End Sub

    ''' <summary>
    ''' Reads the trimmed fields, asks for confirmation showing the device name, and sends them with
    ''' the "excluir" action and the current id. A non-numeric group makes CInt throw, which the
    ''' Catch reports.
    ''' </summary>
    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles btnExcluir.Click
        Dim codigoApagar As Integer = CInt(lblCodigo.Text)
        Dim enderecoApagar As String = txtEndereco.Text.Trim, nomeApagar As String = txtNome.Text.Trim
        Dim localApagar As String = txtLocalizacao.Text.Trim, descricaoApagar As String = txtDescricao.Text.Trim
        Dim tipoApagar As String = txtTipo.Text.Trim, grupoApagar As String = txtGrupo.Text.Trim
        Dim imagemApagar As String = txtImagem.Text.Trim
        If TelaMensagem(Me, LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _DesejaExcluir & " " & nomeApagar & "?", True, True, "",
                         My.Resources.ajuda, 314, 133, "finalizar") = DialogResult.OK Then
            PicValidacao.Image = Nothing : lblSalvando.Visible = True
            Try
                If bancodedados.SalvarDispositivos(CInt(grupoApagar), enderecoApagar, nomeApagar, localApagar, descricaoApagar,
                                                   tipoApagar, imagemApagar, "excluir", CInt(lblCodigo.Text)) Then
                    Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")
                    ' The group tab, keyed "CONEXOES#" plus the group id, is removed and reopened
                    ' with the group's name. The one-second sleep blocks the UI thread before the
                    ' form closes with OK.
                    RemoverTab(FrmTelaInicial.ControleTab, "CONEXOES#" & txtGrupo.Text)
                    AbrirConexaoGrupo("CONEXOES#" & txtGrupo.Text, bancodedados.NomeGrupo(txtGrupo.Text), FrmTelaInicial.cmbTextoConexao, FrmTelaInicial.ControleTab)
                    System.Threading.Thread.Sleep(1000) : Me.DialogResult = DialogResult.OK : Me.Close()
                Else
                    PicValidacao.Image = My.Resources.erro
                    lblErro.Text = _OcorreuErro : txtGrupo.Focus()
                End If
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                lblSalvando.Visible = False : Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            End Try : lblSalvando.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Runs on every close, including Escape, delete and save, so the main form's device list is
    ''' always reloaded.
    ''' </summary>
    Private Sub FrmDispositivos_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FrmTelaInicial.ListaTodosDispositivos("")
    End Sub

    ''' <summary>
    ''' Leaving the name box re-runs the address validation, with the same outcome as
    ''' TxtEndereco_Validated.
    ''' </summary>
    Private Sub TxtNome_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.Validated
        Dim resposta As Boolean = Validar.ValidarEndereco(txtEndereco.Text.Trim, txtEndereco, PicValidacao, lblErro)
        If resposta = False Then
            btnSalvar.Enabled = False : btnExcluir.Enabled = False
        Else
            PicValidacao.Image = My.Resources.confirmar24x24 : lblErro.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Both address and name must be non-empty, and then the address must validate. The Save line
    ''' after this one overrides the first Save assignment, so Save is enabled unless the action is
    ''' "excluir". Delete stays disabled for "novo". For example, "novo" leaves Save on and Delete
    ''' off.
    ''' </summary>
    Private Sub TxtEndereco_TextChanged(sender As Object, e As EventArgs) Handles txtEndereco.TextChanged
        If txtEndereco.Text.Trim = "" Or txtNome.Text.Trim = "" Then
            btnSalvar.Enabled = False : btnExcluir.Enabled = False
        Else
            Dim resposta As Boolean = Validar.ValidarEndereco(txtEndereco.Text.Trim, txtEndereco, PicValidacao, lblErro)
            If resposta = False Then
                btnSalvar.Enabled = False : btnExcluir.Enabled = False
            Else
                btnSalvar.Enabled = IIf(lblAcao.Text = "novo", False, True) : btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
                btnSalvar.Enabled = IIf(lblAcao.Text = "excluir", False, True)
                PicValidacao.Image = My.Resources.confirmar24x24 : lblErro.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies the same Save and Delete rules as TxtEndereco_TextChanged but without validating the
    ''' address.
    ''' </summary>
    Private Sub TxtNome_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged
        If txtEndereco.Text.Trim = "" Or txtNome.Text.Trim = "" Then
            btnSalvar.Enabled = False : btnExcluir.Enabled = False
        Else
            btnSalvar.Enabled = IIf(lblAcao.Text = "excluir", False, True)
            btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
        End If
    End Sub
    Private Sub PicImagem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picImagem.Click
        ' Reopens the icon picker above the other controls.
        PainelFundo.Visible = True : PainelFundo.BringToFront()
    End Sub

    ''' <summary>
    ''' The address is checked alone first so its error shows beside the field. Then address, name,
    ''' group and tipo are all required. The action is passed lowercased together with the id from
    ''' lblCodigo.
    ''' </summary>
    Private Sub SalvarRegistro()
        PicValidacao.Image = Nothing
        If txtEndereco.Text.Trim = "" Then
            PicValidacao.Image = My.Resources.erro
            lblErro.Text = _CamposObrigatorios : txtEndereco.Focus()
            Exit Sub
        End If
        lblSalvando.Visible = True
        Dim Dme As New MemoryStream
        Dim pasta As String = Application.StartupPath & "\"
        If txtEndereco.Text.Trim = "" Or txtNome.Text.Trim = "" Or txtGrupo.Text.Trim = "" Or txtTipo.Text.Trim = "" Then
            lblSalvando.Visible = False
            Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & _CamposObrigatorios, "erro64x64") : txtEndereco.Focus()
        Else
            Dim endereco As String = txtEndereco.Text.Trim, nome As String = txtNome.Text.Trim
            Dim local As String = txtLocalizacao.Text.Trim, descricao As String = txtDescricao.Text.Trim
            Dim tipo As String = txtTipo.Text.Trim, grupo As String = txtGrupo.Text
            Dim imagem As String = txtImagem.Text.ToLower
            Try
                lblSalvando.Visible = True
                ' SalvarDispositivos returning False is reported as the address already existing;
                ' exceptions are reported separately in the Catch.
                If bancodedados.SalvarDispositivos(CInt(grupo), endereco, nome, local, descricao, tipo, imagem, lblAcao.Text.ToLower, CInt(lblCodigo.Text)) Then
                    Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")
                    ' As on deletion, the group's tab is removed and reopened.
                    RemoverTab(FrmTelaInicial.ControleTab, "CONEXOES#" & txtGrupo.Text)
                    AbrirConexaoGrupo("CONEXOES#" & txtGrupo.Text, bancodedados.NomeGrupo(txtGrupo.Text), FrmTelaInicial.cmbTextoConexao, FrmTelaInicial.ControleTab)
                    System.Threading.Thread.Sleep(1000) : Me.DialogResult = DialogResult.OK : Me.Close()
                Else
                    PicValidacao.Image = My.Resources.erro : lblErro.Text = _Endereco & " " & _JaExiste
                    txtEndereco.Focus()
                End If
            Catch err As Exception
                ErrorLogs.Logerrors(err)
                lblSalvando.Visible = False : Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & err.Message, "erro64x64")
            End Try : lblSalvando.Visible = False
        End If
    End Sub

    Private Sub TxtDescricao_LostFocus(sender As Object, e As EventArgs) Handles txtDescricao.LostFocus
        ' Reformats the text with FormatoLetra whenever the box loses focus; the location and name
        ' boxes below do the same.
        txtDescricao.Text = BancodeDados.FormatarTexto(txtDescricao.Text, FormatoLetra)
    End Sub
    Private Sub TxtLocalizacao_LostFocus(sender As Object, e As EventArgs) Handles txtLocalizacao.LostFocus
        txtLocalizacao.Text = BancodeDados.FormatarTexto(txtLocalizacao.Text, FormatoLetra)
    End Sub
    Private Sub TxtNome_LostFocus(sender As Object, e As EventArgs) Handles txtNome.LostFocus
        txtNome.Text = BancodeDados.FormatarTexto(txtNome.Text, FormatoLetra)
    End Sub
    Private Sub BtnFavoritos_Click(sender As Object, e As EventArgs) Handles BtnFavoritos.Click
        ' SalvarFavoritos takes a marked device out of the favourites; on success the button is
        ' hidden.
        Dim resp = bancodedados.SalvarFavoritos(lblCodigo.Text, txtGrupo.Text, bancodedados.BuscarGrupoPrincipal(lblCodigo.Text))
        ' On a single-line If, both statements after Then run only when resp is True, so the
        ' button is hidden only on success.
        If resp = True Then Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64") : BtnFavoritos.Visible = False
    End Sub

    Private Sub BtnRepete_Click(sender As Object, e As EventArgs) Handles BtnRepete.Click
        ' Copies the trimmed address into the name. This raises TxtNome_TextChanged, which
        ' re-evaluates the buttons.
        txtNome.Text = txtEndereco.Text.Trim
    End Sub
End Class
