' Edits saved database connection profiles and picks the one the SQL editor opens. Choosing a type
' sets TIPO_BANCO_SELECIONADO, reshapes the fields through ValidaCamposConexao and refills the
' server list. Choosing a server then loads that profile's row from the conexaosql table. Two
' label tags carry state between handlers: LblAcaoConexao.Tag holds "novo" or "alterar" and
' LblCodigoConexao.Tag holds the record id, and save and delete rely on both. Opening writes the
' chosen profile to the INI file and to the shared selection variables. Option Compare Text makes
' every string comparison here case-insensitive, including the type names and "<novo>".
Option Compare Text
Option Explicit On
Imports System.Data.OleDb
Imports SYBEVAN.FuncoesSQL
Public Class FrmAutenticacao

    Private Sub FrmAutenticacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolStrip4.Renderer = New OverrideControls.ToolStripOverride
        ' Setting Checked to a value different from the current one raises
        ' ChkAbrirBancoAbertura_CheckedChanged, which writes the same value straight back to the
        ' INI.
        ChkAbrirBancoAbertura.Checked = CBool(ReadIni(ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados", CBool(False)))

        TxtTipoBanco.Text = (ReadIni(ArquivoINI, "Conexao Banco de Dados", "Tipo", ""))
        TxtAutenticacao.Text = (ReadIni(ArquivoINI, "Conexao Banco de Dados", "Autenticacao", ""))
        ' User and password are stored encrypted in the INI by SalvarConfiguracoesINI, so they are
        ' decrypted here for display.
        TxtUsuario.Text = bancodedados.Encriptacao.DecryptData(ReadIni(ArquivoINI, "Conexao Banco de Dados", "Usuario", ""))
        TxtSenha.Text = bancodedados.Encriptacao.DecryptData(ReadIni(ArquivoINI, "Conexao Banco de Dados", "Senha", ""))
        TxtServidor.Text = (ReadIni(ArquivoINI, "Conexao Banco de Dados", "Servidor", ""))
        ' The port is read as text and converted with CDec, so the stored value must be numeric
        ' text; the default 0 applies when the key is absent.
        TxtPorta.Value = CDec(ReadIni(ArquivoINI, "Conexao Banco de Dados", "Porta", 0))
        ' A restored profile is treated as an update only when both the server and the
        ' authentication were found in the INI; otherwise the tag keeps whatever value it already
        ' has.
        If TxtServidor.Text.Trim <> "" And TxtAutenticacao.Text <> "" Then LblAcaoConexao.Tag = "alterar"
    End Sub
    Private Sub BtnNovaConexao_Click(sender As Object, e As EventArgs) Handles BtnNovaConexao.Click
        ' Index 0 maps to the empty type in TxtTipoBanco_SelectedIndexChanged. When the index
        ' actually changes, that handler disables the fields and repopulates the server list,
        ' which is why the list is cleared right after.
        TxtTipoBanco.SelectedIndex = 0
        TxtServidor.Items.Clear()
        ' "<novo>" is a placeholder item. Selecting it makes TxtServidor_SelectedValueChanged
        ' prompt for a new server name or file.
        TxtServidor.Items.Add("<novo>")
        TxtServidor.Text = " "
        TxtUsuario.Text = ""
        TxtSenha.Text = ""
        TxtAutenticacao.SelectedIndex = 0
        TxtServidor.Focus()
        LblAcaoConexao.Tag = "novo"
        LblAcaoConexao.Image = My.Resources.novo16x16
        TxtServidor.Enabled = False
        TxtAutenticacao.Enabled = False
        TxtUsuario.Enabled = False
        TxtSenha.Enabled = False

    End Sub
    Private Sub BtnExcluirConexao_Click(sender As Object, e As EventArgs) Handles BtnExcluirConexao.Click
        ' "0" means no saved record is selected. The Object-to-String comparison matches both the
        ' integer 0 set on server selection and the string id set by the saved-connections search.
        If LblCodigoConexao.Tag = "0" Then
            Return
        End If
        'Salva as configurações atuais(caso desmarque o banco aberto e se mantem)
        Dim Tipo As String = TxtTipoBanco.Text
        Dim Servidor As String = TxtServidor.Text
        Dim Autenticacao As String = TxtAutenticacao.Text

        Dim Usuario As String = TxtUsuario.Text
        If MsgBox("Tem certeza que deseja excluir a conexão selecionada?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Atenção") = MsgBoxResult.Yes Then

            Dim Servidor1 = TxtServidor.Text.Trim

            If ExcluirConexaoSQL(CInt(LblCodigoConexao.Tag)) Then
                'se o servidor excluido for o servidor que está aberto  
                If TxtTipoBanco.Text = Tipo And TxtServidor.Text = Servidor And TxtAutenticacao.Text = Autenticacao And TxtUsuario.Text = Usuario Then
                    ' TxtServidoresAntes holds the server the editor showed when this dialog
                    ' opened. Only when it matches is the editor emptied and the INI blanked.
                    If TxtServidoresAntes.ToLower() = TxtServidor.Text.ToLower Then
                        'Configura o editor para não conectar a um servidor ausente
                        FrmEditorSQL.BtnBancos.Text = ""
                        FrmEditorSQL.BtnBancos.DropDownItems.Clear()
                        FrmEditorSQL.LblBancoConectado.Text = ""
                        FrmEditorSQL.TxtServidores.Text = ""
                        FrmEditorSQL.TvTabelas.Nodes.Clear()
                        'Define como um banco fechado
                        SalvarConfiguracoesINI(True)
                    End If
                    'Limpa os dados quando excluido
                    BtnNovaConexao.PerformClick()
                End If

                System.Threading.Thread.Sleep(10)
                TxtUsuario.Text = ""
                TxtSenha.Text = ""
                ' Unchecking raises the CheckedChanged handler, which persists AbrirBancoDados =
                ' False to the INI immediately.
                ChkAbrirBancoAbertura.Checked = False
                TxtAutenticacao.SelectedIndex = 0
                TxtPrevilegio.SelectedIndex = 0
                TxtPorta.Value = 0
                TxtServidor.Focus()
                TxtServidor.Items.Clear()
                ' The type saved before the delete is restored so the server list is rebuilt for
                ' the same type without the deleted entry.
                TxtTipoBanco.Text = Tipo
                System.Threading.Thread.Sleep(10)
                PopularConexaoComboServidor(TxtTipoBanco.Text.Trim, TxtServidor)
                System.Threading.Thread.Sleep(10)
                PopupShow("Exclusão", "Sucesso!", "confirmar64x64")
            Else
                PopupShow("Exclusão", "Erro para excluir", "erro64x64")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Saving needs a type and a non-blank server. The action tag ("novo" or "alterar") and the
    ''' code tag are passed exactly as the last server selection left them. Credentials are
    ''' encrypted before they are passed. The database is the one shown by the editor that opened
    ''' this dialog, kept in BtnBancosAntes.
    ''' </summary>
    Private Sub BtnSalvarConexao_Click(sender As Object, e As EventArgs) Handles BtnSalvarConexao.Click
        ' Or evaluates both sides; either a blank type or a blank server cancels the save.
        If TxtTipoBanco.Text = "" Or TxtServidor.Text.Trim = "" Then
            Return
        End If
        ' Type and server are kept because the refresh below clears both the list and the text.
        Dim Tipo = TxtTipoBanco.Text
        Dim Servidor As String = TxtServidor.Text.Trim

        If MsgBox("Tem certeza que os dados informados estão corretos?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Atenção") = MsgBoxResult.Yes Then

            ' Authentication and privilege are passed as combo indexes, not text. The action and
            ' code tags decide whether SalvarConexaoSQL inserts a new row or updates the row with
            ' that id.
            If SalvarConexaoSQL(TxtTipoBanco.Text.Trim,
                                 TxtServidor.Text.Trim,
                                 TxtAutenticacao.SelectedIndex,
                                 bancodedados.Encriptacao.EncryptData(TxtUsuario.Text.Trim),
                                 bancodedados.Encriptacao.EncryptData(TxtSenha.Text.Trim),
                                 BtnBancosAntes.Trim,
                                 LblAcaoConexao.Tag,
                                 CInt(LblCodigoConexao.Tag),
                                 CInt(TxtPorta.Value),
                                 TxtPrevilegio.SelectedIndex) Then
                TxtServidor.Items.Clear()
                TxtServidor.Text = ""
                TxtTipoBanco.Text = Tipo
                ' ValidaCamposConexao resets layout and empties TxtServidor.Text. That is why the
                ' saved server name is written back after the list is refilled.
                ValidaCamposConexao(TxtTipoBanco.Text.Trim)
                System.Threading.Thread.Sleep(10)
                PopularConexaoComboServidor(TxtTipoBanco.Text.Trim, TxtServidor)
                System.Threading.Thread.Sleep(10)
                TxtServidor.Text = Servidor
                ' A successful save makes the profile openable even if no server was loaded from
                ' the list.
                BtnAbrirBanco.Enabled = True
                PopupShow("Salvar", "Sucesso!", "confirmar64x64")
            Else
                PopupShow("Salvar", "Erro para salvar", "erro64x64")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts from a full-width default layout with every credential field enabled and no
    ''' authentication selected, then overrides it per type. The case strings must match those
    ''' produced by TxtTipoBanco_SelectedIndexChanged.
    ''' </summary>
    Private Sub ValidaCamposConexao(Tipo As String)
        TxtServidor.Enabled = True
        TxtServidor.Text = ""
        TxtAutenticacao.Enabled = True
        TxtAutenticacao.Width = 413
        TxtUsuario.Enabled = True
        TxtSenha.Enabled = True

        LblServidor.Text = "Servidor"
        LblServidor.Visible = True
        ' Every named type below selects an authentication index, which raises
        ' TxtAutenticacao_SelectedIndexChanged and sets the credential read-only state. The empty
        ' type leaves it at -1.
        TxtAutenticacao.SelectedIndex = -1
        LblPorta.Visible = False
        TxtPorta.Visible = False
        TxtServidor.Width = 413
        ChkAbrirBancoAbertura.Visible = True
        TxtPrevilegio.Visible = False
        ' The Oracle privilege label always follows the privilege combo's visibility.
        OraclePrevilegio.Visible = TxtPrevilegio.Visible


        Select Case Tipo
            Case ""
                TxtServidor.Enabled = False
                TxtAutenticacao.Enabled = False
                TxtUsuario.Enabled = False
                TxtSenha.Enabled = False
                LblPorta.Visible = False
                ChkAbrirBancoAbertura.Visible = False
                PicLogoBanco.Image = My.Resources.wallpaper


            Case "MS SQL SERVER"
                PicLogoBanco.Image = My.Resources.sqlserver
                LblPorta.Visible = False
                TxtPorta.Visible = False
                TxtServidor.Width = 413
                TxtAutenticacao.SelectedIndex = 0
                TxtAutenticacao.Enabled = True
                TxtServidor.Focus()
            ' For file-based types the server box holds a file path, so its label becomes
            ' "Arquivo". Only the password stays enabled.
            Case "MS ACCESS"
                PicLogoBanco.Image = My.Resources.msaccess
                TxtAutenticacao.SelectedIndex = 0
                TxtAutenticacao.Enabled = False
                LblServidor.Text = "Arquivo"
                TxtUsuario.Enabled = False
                TxtServidor.Focus()
            Case "SQLITE"
                PicLogoBanco.Image = My.Resources.sqlite
                TxtAutenticacao.SelectedIndex = 0
                TxtAutenticacao.Enabled = False
                LblServidor.Text = "Arquivo"
                TxtUsuario.Enabled = False
            ' Port-based types narrow the server box from 413 to 326 to make room for the port
            ' field. Authentication is fixed at index 0.
            Case "MYSQL"
                PicLogoBanco.Image = My.Resources.mysql
                LblPorta.Visible = True
                TxtPorta.Visible = True
                TxtServidor.Width = 326
                TxtAutenticacao.SelectedIndex = 0
                TxtAutenticacao.Enabled = False
                TxtServidor.Focus()
            ' Oracle uses authentication index 1 and narrows that combo to 269 so the privilege
            ' combo fits beside it. The popup reports that the option is not available yet.
            Case "ORACLE"
                PicLogoBanco.Image = My.Resources.oracle
                LblPorta.Visible = True
                TxtPorta.Visible = True
                TxtServidor.Width = 326
                TxtAutenticacao.SelectedIndex = 1
                TxtAutenticacao.Enabled = True
                TxtAutenticacao.Width = 269
                TxtPrevilegio.Visible = True
                OraclePrevilegio.Visible = TxtPrevilegio.Visible
                TxtPrevilegio.SelectedIndex = 0
                TxtServidor.Focus()
                PopupShow("Oracle", "Esta opção ainda não encontra-se disponível!", "erro64x64")
            Case "POSTGRES"
                PicLogoBanco.Image = My.Resources.postgresql
                LblPorta.Visible = True
                TxtPorta.Visible = True
                TxtServidor.Width = 326
                TxtAutenticacao.SelectedIndex = 0
                TxtAutenticacao.Enabled = False
                TxtServidor.Focus()
        End Select

    End Sub
    ''' <summary>
    ''' Uses ReadOnly rather than Enabled, so a field is editable only if ValidaCamposConexao
    ''' enabled it and this handler did not lock it. Types with no case, including "", leave the
    ''' fields as they are.
    ''' </summary>
    Private Sub TxtAutenticacao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TxtAutenticacao.SelectedIndexChanged
        Select Case TIPO_BANCO_SELECIONADO
            Case "MS SQL SERVER"
                ' For SQL Server only index 2 accepts typed credentials.
                If TxtAutenticacao.SelectedIndex = 2 Then
                    TxtUsuario.ReadOnly = False
                    TxtSenha.ReadOnly = False
                    TxtUsuario.Focus()
                Else
                    ' Switching SQL Server away from index 2 discards any typed credentials, so
                    ' they are not saved with the profile.
                    TxtUsuario.ReadOnly = True
                    TxtSenha.ReadOnly = True
                    TxtUsuario.Text = ""
                    TxtSenha.Text = ""

                End If
                TxtUsuario.Focus()
            Case "MYSQL"
                TxtUsuario.ReadOnly = False
                TxtSenha.ReadOnly = False
                TxtUsuario.Focus()

            Case "MS ACCESS"
                TxtUsuario.ReadOnly = True
                TxtSenha.ReadOnly = False
                TxtSenha.Focus()
            Case "SQLITE"
                TxtUsuario.ReadOnly = True
                TxtSenha.ReadOnly = False
                TxtSenha.Focus()
            Case "POSTGRES"
                TxtUsuario.ReadOnly = False
                TxtSenha.ReadOnly = False
                TxtUsuario.Focus()
            Case "ORACLE"
                TxtUsuario.ReadOnly = True
                TxtSenha.ReadOnly = True
                TxtUsuario.Text = ""
                TxtSenha.Text = ""
                TxtPrevilegio.SelectedIndex = 0
                TxtPrevilegio.Enabled = False
                ' For Oracle only index 2 unlocks user, password and the privilege combo. Any
                ' other index resets the privilege to 0 and disables it.
                If TxtAutenticacao.SelectedIndex = 2 Then
                    TxtPrevilegio.Enabled = True
                    TxtUsuario.ReadOnly = False
                    TxtSenha.ReadOnly = False

                    TxtUsuario.Focus()

                End If
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' With Limpar True, every key gets a blank default and the shared selection variables are
    ''' zeroed. Otherwise the current form values are copied to both. LogCompleto is written only
    ''' when clearing.
    ''' </summary>
    Private Sub SalvarConfiguracoesINI(ByVal Limpar As Boolean)
        If Limpar = True Then
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Tipo", "")
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Autenticacao", 0)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Servidor", "")
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Usuario", "")
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Senha", "")
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Porta", 0)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados", CBool(False))
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "LogCompleto", CBool(True))
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Previlegio1", 0)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Previlegio2", "Standard")
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "BancoDados", "")
            'Limpa também por ocasiões de limpar os dados(quando está tudo fechado)
            TipoBancoSelecionado = ""
            ServidorSelecionado = ""
            AutenticacaoSelecionado = 0
            PrevilegioSelecionado = 0
            PrevilegioTextoSelecionado = ""
            UsuarioSelecionado = ""
            SenhaSelecionada = ""
            PortaSelecionada = 0
            CodigoConexaoSelecionado = 0
            AbrirBancoAbertura = False
        Else
            ' BancoConexao comes from the profile loaded in TxtServidor_SelectedValueChanged, so
            ' it must run before this call to carry the right database.
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "BancoDados", BancoConexao)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Tipo", TxtTipoBanco.Text)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Autenticacao", TxtAutenticacao.SelectedIndex)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Servidor", TxtServidor.Text)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Usuario", bancodedados.Encriptacao.EncryptData(TxtUsuario.Text))
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Senha", bancodedados.Encriptacao.EncryptData(TxtSenha.Text))
            ' The port is written as the control's Decimal value, which FrmAutenticacao_Load reads
            ' back with CDec.
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Porta", TxtPorta.Value)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados", ChkAbrirBancoAbertura.Checked)

            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Previlegio1", TxtPrevilegio.SelectedIndex)
            WriteIni(ArquivoINI, "Conexao Banco de Dados", "Previlegio2", TxtPrevilegio.Text)

            TipoBancoSelecionado = TxtTipoBanco.Text
            ServidorSelecionado = TxtServidor.Text.Trim
            AutenticacaoSelecionado = TxtAutenticacao.SelectedIndex
            PrevilegioSelecionado = TxtPrevilegio.SelectedIndex
            PrevilegioTextoSelecionado = TxtPrevilegio.Text.Trim
            UsuarioSelecionado = bancodedados.Encriptacao.EncryptData(TxtUsuario.Text.Trim)
            SenhaSelecionada = bancodedados.Encriptacao.EncryptData(TxtSenha.Text)
            PortaSelecionada = CInt(TxtPorta.Value)
            ' CInt accepts the tag either as the integer id or as the id text set by the
            ' saved-connections search.
            CodigoConexaoSelecionado = CInt(LblCodigoConexao.Tag)
            AbrirBancoAbertura = ChkAbrirBancoAbertura.Checked
        End If


    End Sub
    Private Sub TxtServidor_SelectedValueChanged(sender As Object, e As EventArgs) Handles TxtServidor.SelectedValueChanged


        ' Defaults applied below before any early return. An empty, new or unmatched server
        ' therefore always leaves a blank "novo" profile with id 0.
        Dim Id As Integer = 0
        Dim Tipo As String = ""
        Dim Autenticacao As Integer = 0
        Dim BancoDados As String = ""
        Dim Usuario As String = ""
        Dim Senha As String = ""
        Dim Porta As Int32 = 0
        Dim Previlegio As Integer = 0
        Dim Acao As String = "novo"
        LblAcaoConexao.Image = My.Resources.novo16x16
        TxtAutenticacao.SelectedIndex = Autenticacao
        TxtPrevilegio.SelectedIndex = Previlegio
        BancoConexao = BancoDados
        TxtUsuario.Text = Usuario
        TxtSenha.Text = Senha
        TxtPorta.Value = Porta
        LblCodigoConexao.Tag = Id
        LblAcaoConexao.Tag = Acao
        ' With no server text there is nothing to open, so the open button is disabled.
        If TxtServidor.Text = "" Then
            BtnAbrirBanco.Enabled = False
            Return
        End If
        ' The placeholder opens a name prompt. For Access and SQLite the text box is read-only and
        ' the select button is shown, so the value has to come from that button.
        If TxtServidor.Text = "<novo>" Then
            Dim form As New FrmNomeServidor

            form.Label1.Text = "Digite o nome do servidor"
            form.BtnSelecionar.Visible = False
            form.TxtServidor.ReadOnly = False

            Select Case TIPO_BANCO_SELECIONADO
                Case "MS SQL SERVER"
                Case "MS ACCESS"
                    form.Label1.Text = "Localize o arquivo"
                    form.BtnSelecionar.Visible = True
                    form.TxtServidor.ReadOnly = True
                Case "SQLITE"
                    form.Label1.Text = "Localize o arquivo"
                    form.BtnSelecionar.Visible = True
                    form.TxtServidor.ReadOnly = True
                Case "MYSQL"
                Case "ORACLE"
                Case "POSTGRES"
            End Select
            If form.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim Servidor As String = form.TxtServidor.Text.Trim

                ' The new name is added with no stored id and is not saved until
                ' BtnSalvarConexao_Click runs with the "novo" tag. If the prompt is cancelled, the
                ' code falls through to the lookup below.
                TxtServidor.Items.Add(New ComboTagLista(Servidor, "", Nothing))
                TxtServidor.Text = Servidor
                Return
            End If
        End If


        Try
            Dim CliqueServidor As ComboTagLista
            Dim Servidor As String = ""
            Dim IdServidor As Integer = 0
            ' Index 0 is skipped and leaves IdServidor at 0, which is the id then queried. That
            ' index is where BtnNovaConexao_Click places "<novo>".
            If TxtServidor.SelectedIndex > 0 Then
                CliqueServidor = TxtServidor.Items(TxtServidor.SelectedIndex)
                Servidor = CliqueServidor.Name
                IdServidor = CliqueServidor.ItemData
            End If

            Dim ConSQL As OleDbConnection
            ' CONNECTION_STRING points to the store of saved profiles, not to the server being
            ' configured.
            ConSQL = New OleDbConnection(CONNECTION_STRING)
            Try
            ' The open button is enabled before the query, so it stays enabled even if the lookup
            ' fails.
            BtnAbrirBanco.Enabled = True
            ConSQL.Open()
            ' Only rows flagged D_E_L_E_T_='N' that belong to the logged-in user are returned.
            ' OleDb binds ? placeholders by position, so the user parameter must be added before
            ' the id; the parameter names are ignored.
            Dim Query As String = "Select * FROM conexaosql " &
                                  "WHERE D_E_L_E_T_='N' AND U_S_E_R_ = ? AND id = ? " &
                                  "ORDER BY servidor "
            Dim Cmd = New OleDbCommand(Query, ConSQL)
            ' Val turns a non-numeric user id into 0.
            Cmd.Parameters.AddWithValue("@usuario", Val(IdUsuarioLogado))
            Cmd.Parameters.AddWithValue("@id", IdServidor)
            Dim Rdr As OleDbDataReader
            Rdr = Cmd.ExecuteReader()
            ' If several rows match, the last one wins. If none match, the defaults above stay and
            ' the action remains "novo".
            While Rdr.Read()
                Id = Rdr("id")
                Tipo = Rdr("tipo").ToString

                ' Null columns keep their defaults. User and password are stored encrypted and
                ' decrypted here.
                If Not IsDBNull(Rdr("autenticacao")) Then Autenticacao = Rdr("autenticacao")
                If Not IsDBNull(Rdr("previlegio")) Then Previlegio = CInt(Rdr("previlegio"))
                If Not IsDBNull(Rdr("bancodados")) Then BancoDados = Rdr("bancodados")

                If Not IsDBNull(Rdr("usuario")) Then Usuario = bancodedados.Encriptacao.DecryptData(Rdr("usuario"))
                If Not IsDBNull(Rdr("senha")) Then Senha = bancodedados.Encriptacao.DecryptData(Rdr("senha"))
                If Not IsDBNull(Rdr("porta")) Then Porta = CInt(Rdr("porta"))

                Acao = "alterar"
                LblAcaoConexao.Image = My.Resources.alterar16x16
            End While

            ' The type is applied first, so any field reset it triggers happens before the loaded
            ' values are written.
            TxtTipoBanco.Text = Tipo
            TxtAutenticacao.SelectedIndex = Autenticacao
            TxtPrevilegio.SelectedIndex = Previlegio
            BancoConexao = BancoDados
            TxtUsuario.Text = Usuario
            TxtSenha.Text = Senha
            TxtPorta.Value = Porta
            ' An id plus the "alterar" tag makes a later save update this row instead of inserting
            ' one.
            LblCodigoConexao.Tag = Id
            LblAcaoConexao.Tag = Acao

            Rdr.Close()
            ConSQL.Close()
            Finally
                ' Runs on both success and failure. Closing an already closed OleDbConnection has
                ' no effect, so the earlier Close is harmless.
                ConSQL.Close()
            End Try
        Catch ex As Exception
            ' Errors are only logged; the user sees the default blank profile.
            ErrorLogs.Logerrors(ex)
        End Try

    End Sub
    Private Sub BtnAbrirBanco_Click(sender As Object, e As EventArgs) Handles BtnAbrirBanco.Click
        ' The INI and shared variables must be written before DialogResult is set, because setting
        ' it closes the modal dialog and returns control to the caller.
        SalvarConfiguracoesINI(False)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub ChkAbrirBancoAbertura_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAbrirBancoAbertura.CheckedChanged
        ' Persists on every change, including programmatic ones from the load and delete handlers,
        ' without waiting for the open button.
        WriteIni(ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados", CBool(ChkAbrirBancoAbertura.Checked))
    End Sub

    Private Sub TxtTipoBanco_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TxtTipoBanco.SelectedIndexChanged
        ' The index order defines the type names. An index outside 0–6, such as -1, leaves
        ' TIPO_BANCO_SELECIONADO unchanged.
        Select Case TxtTipoBanco.SelectedIndex
            Case 0 : TIPO_BANCO_SELECIONADO = ""
            Case 1 : TIPO_BANCO_SELECIONADO = "MS SQL SERVER"
            Case 2 : TIPO_BANCO_SELECIONADO = "MS ACCESS"
            Case 3 : TIPO_BANCO_SELECIONADO = "SQLITE"
            Case 4 : TIPO_BANCO_SELECIONADO = "MYSQL"
            Case 5 : TIPO_BANCO_SELECIONADO = "ORACLE"
            Case 6 : TIPO_BANCO_SELECIONADO = "POSTGRES"
        End Select

        ' Layout is set before the list is refilled, because ValidaCamposConexao clears the server
        ' text.
        ValidaCamposConexao(TIPO_BANCO_SELECIONADO)
        PopularConexaoComboServidor(TIPO_BANCO_SELECIONADO, TxtServidor)

    End Sub

    Private Sub BntBuscarConexoesSalvas_Click(sender As Object, e As EventArgs) Handles BntBuscarConexoesSalvas.Click
        Try
            Dim form As New FrmAutenticacaoConsulta
            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The search form stores the chosen row index in its button tag; Val makes blank
                ' or non-numeric text 0, meaning the first row.
                Dim Indice = CInt(Val(form.BtnConectar.Tag))
                ' Each list row's Tag holds the record id. It is stored as the code tag so a later
                ' save updates that record.
                Dim Item As String = form.ListView1.Items(Indice).Tag
                LblCodigoConexao.Tag = Item
                Dim Tipo As String = form.ListView1.Items(Indice).Text
                ' Subitem positions are fixed: authentication, server, port, privilege, database,
                ' user and password, in that order.
                Dim Autenticacao As String = form.ListView1.Items(Indice).SubItems(1).Text
                Dim Servidor As String = form.ListView1.Items(Indice).SubItems(2).Text
                Dim Porta As String = form.ListView1.Items(Indice).SubItems(3).Text
                Dim Previlegio As String = form.ListView1.Items(Indice).SubItems(4).Text
                Dim BancoDados As String = form.ListView1.Items(Indice).SubItems(5).Text
                Dim Usuario As String = form.ListView1.Items(Indice).SubItems(6).Text
                Dim Senha As String = form.ListView1.Items(Indice).SubItems(7).Text
                TxtTipoBanco.Text = Tipo
                TxtAutenticacao.Text = Autenticacao
                TxtServidor.Text = Servidor
                ' User and password are listed in their stored encrypted form and decrypted here.
                TxtUsuario.Text = bancodedados.Encriptacao.DecryptData(Usuario)
                TxtSenha.Text = bancodedados.Encriptacao.DecryptData(Senha)
                ' A non-numeric port makes CDec throw; the Catch below logs it and shows the
                ' load-error popup.
                TxtPorta.Value = CDec(Porta)
                TxtPrevilegio.Text = Previlegio
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            PopupShow("Conexão", "Erro para carregar a conexão", "erro64x64")
        End Try

    End Sub

End Class
