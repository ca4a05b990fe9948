Option Compare Text

''' <summary>
''' Login form that decides at startup whether it is needed at all. It reads the command-line
''' arguments and picks the database. Then it either opens the main screen directly, logs in
''' automatically from the INI settings, or waits for a user name and password.
''' </summary>
Public Class FrmLogin
    ''' <summary>
    ''' Cursor position inside the panel, captured on mouse down, so the move handler can shift the
    ''' form by how far the cursor has drifted from that point.
    ''' </summary>
    Private storedx As Integer
    Private storedy As Integer
    Private value As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs

    Public ReadOnly Property CommandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs)
        storedx = e.X
        storedy = e.Y
    End Sub
    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            ' Example: pressed at X=10, cursor now at X=25, so Left grows by 15. Once the form has
            ' moved, the cursor sits near X=10 again and the offset stays steady.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub
    Private Sub FrmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Reads Automatico, falling back to False, and writes the value straight back so the key
        ' is present in the INI before it is read again below.
        modINI.WriteIni(ArquivoINI, "Login", "Automatico", ReadIni(ArquivoINI, "Login", "Automatico", False))
        ' The form stays hidden and minimized while startup decides; it is only shown when
        ' ConectarNoSistema is true.
        Me.Hide()
        Me.WindowState = FormWindowState.Minimized

        '///Traduz
        Traduzir()
        '///

        Dim linha As String = "/admin"
        Dim ArquivoParaAbrir As String = ""

        ' Only the last argument is kept. With no arguments ArquivoParaAbrir stays empty and the
        ' whole block below is skipped.
        For Each aplicacao As String In My.Application.CommandLineArgs
            ArquivoParaAbrir = aplicacao
        Next
        If ArquivoParaAbrir <> "" Then
            ' Under Option Compare Text this also matches "/ADMIN". The admin password is reset to
            ' the encrypted "admin", the result is shown, and End stops the process without
            ' finishing startup.
            If ArquivoParaAbrir = "/admin" Then
                If ResetSenhaAdmin(Encriptacao.EncryptData("admin")) Then
                    TelaMensagem(Me, "|Load|" & _Sucesso, _Sucesso, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
                Else
                    TelaMensagem(Me, "|Load|" & _OcorreuErro, _OcorreuErro, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                End If
                End
            Else
                ' Verificar se o comando é um arquivo válido
                If System.IO.File.Exists(ArquivoParaAbrir) Then
                    ' Obter a extensão do arquivo
                    Dim extensao As String = System.IO.Path.GetExtension(ArquivoParaAbrir)
                    ' A .sybevan file becomes the database in use, and the main screen shows that
                    ' label. A .sql file is kept as a one-element ArquivoAssociado. Any other
                    ' extension, or a path that does not exist, leaves cBancoDados unchanged.
                    If extensao.ToLower = ".sybevan" Then
                        cBancoDados = ArquivoParaAbrir
                        FrmTelaInicial.LblBancoEmUso.Visible = True
                    ElseIf extensao.ToLower = ".sql" Then
                        ArquivoAssociado = {ArquivoParaAbrir}
                    End If
                End If
            End If
        End If
        ' Runs after the arguments are handled, so a database given on the command line is the one
        ' checked.
        CheckBancoDados(cBancoDados)
        Traduzir()

        ConsultarConfiguracoes()
        ' With ConectarNoSistema false, login is skipped: the session is marked as administrator
        ' with user id 1 and the main screen opens.
        If Not ConectarNoSistema Then
            AdministradorLogado = True
            IdUsuarioLogado = 1
            FrmTelaInicial.Show()
            ' Close is queued with BeginInvoke so it runs after the Load handler returns, rather
            ' than from inside it.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        Else
            Me.WindowState = FormWindowState.Normal
            Me.Show()
        End If
        '//Define o Estilo
        TraduzirTextosFormulario(_IdiomaPadrao, "login", Me)
        ThemeBotoes(BtnConfirmar, False)
        ThemeBotoes(BtnCancelar, False)

        ' With automatic login on, the stored user name goes to ConectarAutomaticamente. Failure
        ' unticks the checkbox and leaves the form open for manual entry. Success hides the form
        ' and opens the main screen, as in the no-login branch.
        Dim Automatico As Boolean = False
        Automatico = ReadIni(ArquivoINI, "Login", "Automatico", False)
        If Automatico = True Then
            If Not (ConectarAutomaticamente(ReadIni(ArquivoINI, "Login", "Usuario", ""))) Then
                chkAutomaticamente.Checked = False
            Else
                Me.WindowState = FormWindowState.Minimized
                Me.Hide()
                FrmTelaInicial.Show()
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Logs in by user name alone, with no password, and fills the shared logged-in globals from
    ''' the matching row. It returns True for "admin", compared without case, before the lock check.
    ''' It also returns True for an unlocked user who needs no new password. A locked or unknown
    ''' user, or a failed query, shows an error and returns False. When a new password is required,
    ''' FrmNovaSenha opens modally and the function ends with False.
    ''' </summary>
    Private Function ConectarAutomaticamente(Usuario As String) As Boolean
        Dim Con As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim cstr_sql As String = ""
        Dim achou As Boolean = False

        ' A blank name from the INI stops here, before the connection is opened.
        If Usuario.Trim = "" Then
            TelaMensagem(Me, "|ConectarAutomaticamente|" & _OcorreuErro, _Usuario, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            Return False
        End If

        Try
            Con.Open()
            cstr_sql = "SELECT * FROM usuarios WHERE usuario = ?"
            Dim cmd As New OleDb.OleDbCommand(cstr_sql, Con)
            cmd.Parameters.AddWithValue("?", Encriptacao.EncryptData(Usuario.Trim))
            Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
            Dim Total As Integer = 0

            ' Each row overwrites the globals, so if several rows match, the last one read wins;
            ' achou records that at least one matched.
            While dr.Read()
                IdUsuarioLogado = dr("id").ToString
                NomeLogado = dr("nome").ToString
                UsuarioLogado = Encriptacao.DecryptData(dr("usuario").ToString)
                EmailLogado = Encriptacao.DecryptData(dr("email").ToString)
                ' Bloqueado and CriarSenha hold "S" for yes; any other value, including empty,
                ' counts as no.
                BloqueioLogado = IIf(dr("Bloqueado").ToString = "S", True, False)
                DefineNovaSenhas = IIf(dr("CriarSenha").ToString = "S", True, False)
                achou = True
            End While
            dr.Close()
            Con.Close()
            If achou Then
                If UsuarioLogado = "admin" Then
                    AdministradorLogado = True
                    Return True
                End If
                If BloqueioLogado = False Then
                    If DefineNovaSenhas Then
                        Dim DefinirSenha As New FrmNovaSenha
                        With DefinirSenha
                            .BtnSalvar.Enabled = False
                            .lblUsuario.Text = UsuarioLogado
                            .ShowDialog()
                        End With
                        DefinirSenha = Nothing
                    Else
                        Return True
                    End If
                Else
                    TelaMensagem(Me, "|ConectarAutomaticamente|" & _OcorreuErro, _Usuario & vbCrLf & _Bloqueado, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
                    Return False
                End If
            Else
                TelaMensagem(Me, "|ConectarAutomaticamente|" & _OcorreuErro, _OcorreuErro & vbCrLf & _AcessoNegado, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
                Return False
            End If
        Catch ex As Exception
            Logerrors(ex)
            TelaMensagem(Me, "|ConectarAutomaticamente|" & _OcorreuErro, _OcorreuErro & vbCrLf & _AcessoNegado & vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            Return False
        Finally
            ' Runs even after the explicit Close above; closing an OleDbConnection that is already
            ' closed has no effect.
            Con.Close()
        End Try
        Return False
    End Function
    Private Sub TxtUsuario_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUsuario.KeyDown
        PularCampo(e, txtSenha, BtnConfirmar)
    End Sub

    ''' <summary>
    ''' Enter submits only when both boxes have text. SuppressKeyPress keeps the key out of the text
    ''' box even when nothing is submitted.
    ''' </summary>
    Private Sub TxtSenha_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSenha.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            If txtUsuario.TextLength > 0 And txtSenha.TextLength > 0 Then
                BtnConfirmar.Focus()
                BtnConfirmar.PerformClick()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A cross for blank, where whitespace-only counts as blank, and a check otherwise. This is
    ''' only a visual hint; BtnConfirmar_Click checks the fields again.
    ''' </summary>
    Private Sub TxtUsuario_LostFocus(sender As Object, e As EventArgs) Handles txtUsuario.LostFocus
        If txtUsuario.Text.Trim = "" Then
            picNome.Image = My.Resources.cancel16x16
        Else
            picNome.Image = My.Resources.check16x16
        End If
    End Sub

    Private Sub TxtSenha_LostFocus(sender As Object, e As EventArgs) Handles txtSenha.LostFocus
        If txtSenha.Text.Trim = "" Then
            picSenha.Image = My.Resources.cancel16x16
        Else
            picSenha.Image = My.Resources.check16x16
        End If
    End Sub

    ''' <summary>
    ''' The forgot-password dialog opens modally with the typed user name filled in and its save
    ''' button disabled.
    ''' </summary>
    Private Sub LklEsqueciSenha_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklEsqueciSenha.LinkClicked
        Dim EsqueciSenha As New FrmEsqueciSenha
        With EsqueciSenha
            .BtnSalvar.Enabled = False
            .txtUsuario.Text = txtUsuario.Text
            .ShowDialog()
        End With
        EsqueciSenha = Nothing
    End Sub

    ''' <summary>
    ''' FrmTelaInicial's tray icon is disposed before Environment.Exit ends the process at once with
    ''' exit code 1.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        '///Fecha o programa
        FrmTelaInicial.NotifyIcon1.Dispose()
        Environment.Exit(1)
    End Sub

    ''' <summary>
    ''' Manual login. Both fields are required, checked after trimming, but the untrimmed text is
    ''' what gets encrypted. One query matches the typed value against either the user name or the
    ''' email, together with the password, all compared in encrypted form.
    ''' </summary>
    Private Sub BtnConfirmar_Click(sender As Object, e As EventArgs) Handles BtnConfirmar.Click
        Dim Con As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim cstr_sql As String = ""
        Dim achou As Boolean = False

        If txtUsuario.Text.Trim = "" Then
            TelaMensagem(Me, "|Confirmar|User|" & _OcorreuErro, _EsteCampoObrigatorio & ":" & _Usuario, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtUsuario.Focus()
            Exit Sub
        End If

        If txtSenha.Text.Trim = "" Then
            TelaMensagem(Me, "|Confirmar|Password|" & _OcorreuErro, _EsteCampoObrigatorio & ":" & _Senha, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtSenha.Focus()
            Exit Sub
        End If

        Try
            Con.Open()
            cstr_sql = "SELECT * FROM usuarios WHERE (usuario = ? or email = ?) and senha = ?"
            Dim cmd As New OleDb.OleDbCommand(cstr_sql, Con)
            cmd.Parameters.AddWithValue("?", Encriptacao.EncryptData(txtUsuario.Text))
            cmd.Parameters.AddWithValue("?", Encriptacao.EncryptData(txtUsuario.Text))
            cmd.Parameters.AddWithValue("?", Encriptacao.EncryptData(txtSenha.Text))
            Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
            Dim Total As Integer = 0

            While dr.Read()
                IdUsuarioLogado = dr("id").ToString
                NomeLogado = dr("nome").ToString
                UsuarioLogado = Encriptacao.DecryptData(dr("usuario").ToString)
                EmailLogado = Encriptacao.DecryptData(dr("email").ToString)
                BloqueioLogado = IIf(dr("Bloqueado").ToString = "S", True, False)
                DefineNovaSenhas = IIf(dr("CriarSenha").ToString = "S", True, False)
                achou = True
                ' The auto-login setting is written inside the read loop, so only when the
                ' credentials matched. It stores the decrypted user name from the row, not the
                ' typed text, so a login by email still leaves a user name for
                ' ConectarAutomaticamente.
                If chkAutomaticamente.Checked Then
                    WriteIni(ArquivoINI, "Login", "Automatico", True)
                    WriteIni(ArquivoINI, "Login", "Usuario", UsuarioLogado)
                End If
            End While
            dr.Close()
            Con.Close()
            If achou Then
                ' Unlike automatic login, admin still goes through the lock and new-password
                ' checks below.
                If UsuarioLogado = "admin" Then
                    AdministradorLogado = True
                End If

                If BloqueioLogado = False Then
                    ' After FrmNovaSenha closes, the login form stays open and the user must
                    ' confirm again.
                    If DefineNovaSenhas Then
                        Dim DefinirSenha As New FrmNovaSenha
                        With DefinirSenha
                            .BtnSalvar.Enabled = False
                            .lblUsuario.Text = UsuarioLogado
                            .ShowDialog()
                        End With
                        DefinirSenha = Nothing
                    Else
                        ' The login form is hidden, not closed, once the main screen opens.
                        Me.Hide()
                        FrmTelaInicial.Show()
                    End If
                Else
                    TelaMensagem(Me, "|Confirmar|Lock|" & _OcorreuErro, _Usuario & vbCrLf & _Bloqueado, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
                    txtUsuario.Focus()
                    Exit Sub
                End If
            Else
                ' No matching row means a wrong user, email or password; all three get the same
                ' access-denied message.
                TelaMensagem(Me, "|Confirmar|ExistUser|" & _OcorreuErro, _OcorreuErro & vbCrLf & _AcessoNegado, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
                txtUsuario.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            Logerrors(ex)
            TelaMensagem(Me, "|Confirmar|" & _OcorreuErro, _OcorreuErro & vbCrLf & _AcessoNegado & vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtUsuario.Focus()
            Exit Sub
        Finally
            Con.Close()
        End Try
    End Sub
End Class
