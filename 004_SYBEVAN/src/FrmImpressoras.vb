' Lets the user create, edit or delete one printer record in the equipamentos table. The mode
' lives in lblAcao.Text ("novo", "excluir" or another value) and the record id in lblCodigo.Text;
' together they decide which buttons are enabled and what SalvarDispositivos is asked to do.
' Timer1 loads the stored record into the text boxes. Save and delete both rebuild the group's tab
' on FrmTelaInicial and close the form on success. Option Compare Text makes every "=" string test
' here case-insensitive, so "Novo" matches "novo".
Option Compare Text

Imports System.IO
Imports System.Data.OleDb
Imports System.Threading
Imports MetroSuite

Public Class FrmImpressoras

    Private Sub FrmImpressoras_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Enter_Para_Tab(e)

        'pressionou CTRL+S
        If e.Control = True And e.KeyCode = Keys.S Then
            ' PerformClick raises Click only when the button can be selected, so these shortcuts
            ' follow the enabled state set by the TextChanged and validation handlers.
            btnSalvar.PerformClick()

            'pressionou CTRL+DELETE
        ElseIf e.Control = True And e.KeyCode = Keys.Delete Then
            btnExcluir.PerformClick()

            'pressionou ESC
        ElseIf e.KeyCode = Keys.Escape Then

            ' ESC asks for confirmation only for an unsaved new record with an address typed; in
            ' every other case this handler does not close the form.
            If lblAcao.Text = "novo" And Not txtEndereco.Text.Trim = "" Then
                Traduzir()
                Dim Resposta As New FrmFinalizar

                'personaliza botões
                Resposta.btnSim.Text = _Sim
                Resposta.btnNao.Text = _Nao
                Resposta.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10007")
                Resposta.lblMensagem.Text = _CancelaNovaImpressora
                Resposta.chkMostrar.Visible = False

                Dim SeguirParaSaida As DialogResult = Resposta.ShowDialog(Me)
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here once its result has been read.
                Resposta.Dispose()
                If SeguirParaSaida = Windows.Forms.DialogResult.OK Then
                    Close()
                End If
            End If

        End If

    End Sub

    Private Sub TxtEndereco_TextChanged(sender As Object, e As EventArgs) Handles txtEndereco.TextChanged

        If txtEndereco.Text.Trim = "" Or txtNome.Text.Trim = "" Then
            btnSalvar.Enabled = False
            btnExcluir.Enabled = False
        Else
            btnSalvar.Enabled = IIf(lblAcao.Text = "excluir", False, True)
            btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
        End If

    End Sub

    Private Sub TxtNome_TextChanged(sender As Object, e As EventArgs) Handles txtNome.TextChanged

        ' Same rule as TxtEndereco_TextChanged; the two handlers must be changed together.
        If txtEndereco.Text.Trim = "" Or txtNome.Text.Trim = "" Then
            btnSalvar.Enabled = False
            btnExcluir.Enabled = False
        Else
            btnSalvar.Enabled = IIf(lblAcao.Text = "excluir", False, True)
            btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
        End If

    End Sub

    Public Sub TraduzirFormulario()

        Text = _Impressoras
        lblSalvando.Text = _Salvando

    End Sub

    Private Sub FrmImpressoras_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'traduz formulario
        TraduzirFormulario()
        TraduzirTextosFormulario(_IdiomaPadrao, "impressoras", Me)

        txtEndereco.Focus()

    End Sub

    Private Sub TxtEndereco_Validated(sender As Object, e As EventArgs) Handles txtEndereco.Validated

        If txtEndereco.Text.Trim = "" Then
            Exit Sub
        End If

        'verifica se endereco IP é válido
        If IsNumeric(Mid(txtEndereco.Text.Trim, 1, 1)) Then
            ValidaEnderecoIP(txtEndereco.Text.Trim)
        End If

    End Sub

    Private Sub ValidaEnderecoIP(ByVal IP As String)

        'verifica se endereco IP é válido
        If Validar.IsValidIP(IP) = False Then
            PicValidacao.Image = My.Resources.erro
            lblErro.Text = "(" & _EnderecoInvalido & ")"
            txtEndereco.Focus()
            ' The invalid branch tests only for "novo": there both buttons are disabled, and in
            ' any other mode, including "excluir", both are enabled.
            btnSalvar.Enabled = IIf(lblAcao.Text = "novo", False, True)
            btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
        Else
            PicValidacao.Image = My.Resources.confirmar24x24
            lblErro.Text = ""
        End If

    End Sub

    Private Sub TxtNome_Validated(sender As Object, e As EventArgs) Handles txtNome.Validated

        ' Unlike TxtEndereco_Validated, there is no blank or first-digit check here, so any
        ' address, even a host name or an empty one, goes to IsValidIP.
        ValidaEnderecoIP(txtEndereco.Text.Trim)

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        'objeto de conexão
        Dim sqlconn As New OleDbConnection(CONNECTION_STRING)
        Dim SQL As String = ""

        'para execução do timer
        Timer1.Enabled = False

        Try
            sqlconn.Open()

            SQL = "SELECT * FROM equipamentos WHERE id = ?"
            Dim comm As New OleDbCommand(SQL, sqlconn)
            ' OleDb binds "?" placeholders by position and ignores the parameter name.
            ' lblCodigo.Text must hold an integer, or CInt throws and the Catch below reports it.
            comm.Parameters.AddWithValue("@id", CInt(lblCodigo.Text))
            Dim dr As OleDbDataReader = comm.ExecuteReader
            Dim NoSelecionado As Integer = 0

            ' If no row matches the id, the text boxes keep their previous contents.
            While dr.Read

                'preenche txt
                txtEndereco.Text = dr("endereco").ToString
                txtNome.Text = dr("titulo").ToString
                txtLocalizacao.Text = dr("localizacao").ToString
                txtTipo.Text = dr("tipo").ToString
                txtDescricao.Text = dr("descricao").ToString
                txtGrupo.Text = dr("grupo").ToString

                ' The favourites button is shown only when EhFavorito returns True for this id.
                If EhFavorito(CInt(lblCodigo.Text)) Then
                    BtnFavoritos.Visible = True
                Else
                    BtnFavoritos.Visible = False
                End If

            End While

            'fecha objetos
            dr.Close()
            sqlconn.Close()

            txtGrupo.Focus()

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try

    End Sub

    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        SalvarRegistro()
    End Sub

    Private Sub FrmImpressoras_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, whether by ESC, save or delete, so the main form's device list is
        ' always reloaded with an empty filter.
        My.Forms.FrmTelaInicial.ListaTodosDispositivos("")
    End Sub

    Private Sub BtnExcluir_Click_1(sender As Object, e As EventArgs) Handles btnExcluir.Click

        'vars
        Dim Codigo As Integer = CInt(lblCodigo.Text)
        Dim Endereco As String = txtEndereco.Text.Trim
        Dim Nome As String = txtNome.Text.Trim
        Dim Localizacao As String = txtLocalizacao.Text.Trim
        Dim Descricao As String = txtDescricao.Text.Trim
        Dim Tipo As String = txtTipo.Text.Trim
        Dim Grupo As String = txtGrupo.Text.Trim

        Dim Mensagem As DialogResult = TelaMensagem(Me, LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _DesejaExcluir & " " & Nome & "?", True, True, "", My.Resources.ajuda, 314, 133, "finalizar")

        'vericar se excluirá 
        If Mensagem = Windows.Forms.DialogResult.OK Then

            'reseta imagem de confirmacao
            PicValidacao.Image = Nothing

            lblSalvando.Visible = True

            'tenta salvar
            Try
                ' Deletion goes through the same SalvarDispositivos call as saving, with the mode
                ' fixed to "excluir". CInt(Grupo) needs a numeric group.
                If SalvarDispositivos(CInt(Grupo), Endereco, Nome, Localizacao, Descricao, Tipo, "impressoras.png", "excluir", CInt(lblCodigo.Text)) = True Then

                    'exibe confirmação falando que salvou
                    PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")

                    'remove conexao do listbox
                    RemoverTab(My.Forms.FrmTelaInicial.ControleTab, "CONEXOES#" & txtGrupo.Text)

                    'abre novamente as conexoes do grupo
                    AbrirConexaoGrupo("CONEXOES#" & txtGrupo.Text, CStr(NomeGrupo(CInt(txtGrupo.Text))), My.Forms.FrmTelaInicial.cmbTextoConexao, My.Forms.FrmTelaInicial.ControleTab)

                    'aguardar
                    Thread.Sleep(1000)

                    DialogResult = Windows.Forms.DialogResult.OK
                    Close()

                Else
                    PicValidacao.Image = My.Resources.erro
                    lblErro.Text = _OcorreuErro
                    txtGrupo.Focus()
                End If

            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                lblSalvando.Visible = False
                PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbCrLf & ex.Message, "erro64x64")
            End Try

            ' Hides the saving label on both the success and the False paths; the Catch has
            ' already hidden it.
            lblSalvando.Visible = False

        End If

    End Sub


    ''' <summary>
    ''' Validates the fields, then sends the record to SalvarDispositivos using the lowercased
    ''' lblAcao.Text as the mode. Location and description are optional.
    ''' </summary>
    Private Sub SalvarRegistro()

        'reseta imagem de confirmacao
        PicValidacao.Image = Nothing

        'valida se digitou campos obrigatorios
        If txtEndereco.Text.Trim = "" Then
            PicValidacao.Image = My.Resources.erro
            lblErro.Text = _CamposObrigatorios
            txtEndereco.Focus()
            Exit Sub
        End If

        lblSalvando.Visible = True
        Dim stream As New MemoryStream
        Dim StartupPath As String = Application.StartupPath & "\"

        'valida se tem alguem como vazio
        If txtEndereco.Text.Trim = "" Or txtNome.Text.Trim = "" Or
            txtGrupo.Text.Trim = "" Or txtTipo.Text.Trim = "" Then
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbCrLf & _CamposObrigatorios, "erro64x64")
            txtEndereco.Focus()
            lblSalvando.Visible = False
            Exit Sub
        End If

        'reorganiza variaveis
        Dim Endereco As String = txtEndereco.Text.Trim
        Dim Nome As String = txtNome.Text.Trim
        Dim Localizacao As String = txtLocalizacao.Text.Trim
        Dim Descricao As String = txtDescricao.Text.Trim
        Dim Tipo As String = txtTipo.Text.Trim
        Dim Grupo As String = txtGrupo.Text

        'tenta salvar
        Try
            lblSalvando.Visible = True
            ' A True result means the record was written. On success the group's tab is removed
            ' and reopened so the main form shows the change.
            If SalvarDispositivos(CInt(Grupo), Endereco, Nome, Localizacao, Descricao, Tipo, "impressora224x24", lblAcao.Text.ToLower, CInt(lblCodigo.Text)) = True Then

                'exibe confirmação falando que salvou
                PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")

                'remove conexao do listbox
                RemoverTab(My.Forms.FrmTelaInicial.ControleTab, "CONEXOES#" & txtGrupo.Text)

                'abre novamente as conexoes do grupo
                AbrirConexaoGrupo("CONEXOES#" & txtGrupo.Text, CStr(NomeGrupo(CInt(txtGrupo.Text))), My.Forms.FrmTelaInicial.cmbTextoConexao, My.Forms.FrmTelaInicial.ControleTab)

                'aguardar
                Thread.Sleep(1000)

                DialogResult = Windows.Forms.DialogResult.OK
                Close()
            Else
                PicValidacao.Image = My.Resources.erro
                ' Any False result is reported as the address already existing.
                lblErro.Text = _Endereco & " " & _JaExiste
                txtEndereco.Focus()
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            lblSalvando.Visible = False
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try

        lblSalvando.Visible = False

    End Sub

    Private Sub TxtNome_LostFocus(sender As Object, e As EventArgs) Handles txtNome.LostFocus
        ' Each LostFocus handler reformats its text with FormatoLetra. The address is never
        ' reformatted. Setting txtNome.Text also fires TxtNome_TextChanged, which recomputes the
        ' button state.
        txtNome.Text = FormatarTexto(txtNome.Text, FormatoLetra)
    End Sub

    Private Sub TxtLocalizacao_LostFocus(sender As Object, e As EventArgs) Handles txtLocalizacao.LostFocus
        txtLocalizacao.Text = FormatarTexto(txtLocalizacao.Text, FormatoLetra)
    End Sub

    Private Sub TxtDescricao_LostFocus(sender As Object, e As EventArgs) Handles txtDescricao.LostFocus
        txtDescricao.Text = FormatarTexto(txtDescricao.Text, FormatoLetra)
    End Sub

    Private Sub BtnFavoritos_Click(sender As Object, e As EventArgs) Handles BtnFavoritos.Click
        ' The button is hidden only when SalvarFavoritos returns True; on failure it stays visible
        ' so the user can try again.
        If SalvarFavoritos(lblCodigo.Text, CInt(txtGrupo.Text), BuscarGrupoPrincipal(CInt(lblCodigo.Text))) Then
            Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")
            BtnFavoritos.Visible = False
        End If
    End Sub

    Private Sub BtnRepete_Click(sender As Object, e As EventArgs) Handles BtnRepete.Click
        ' Copies the trimmed address into the name. The TextChanged that follows enables the
        ' buttons for the current mode.
        txtNome.Text = txtEndereco.Text.Trim
    End Sub

End Class
