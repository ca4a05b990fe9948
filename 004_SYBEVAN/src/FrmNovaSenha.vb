' Lets a user replace their password and set a security question and answer in a borderless form.
' The form can be dragged by its panel. Any of the four inputs losing focus rechecks whether Save
' may be enabled. Load fills and translates the question list. Save checks the fields again,
' encrypts the user name and both passwords, and stores them through SalvarUsuario in
' "definirsenha" mode. On success it swaps the login screen for the main screen; Cancel clears the
' automatic-login settings and ends the process.
Option Compare Text

Public Class FrmNovaSenha

    '|===========================================|
    '|Eventos para arrastar o form sem borda     |
    '|===========================================|

    Dim storedx As Integer
    ''' <summary>
    ''' Mouse position inside the panel at press time, used as the drag anchor while the left button
    ''' is held.
    ''' </summary>
    Dim storedy As Integer

    Private Sub Panel2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The form shifts by how far the pointer moved from its anchor, e.g. pressed at X=50
            ' and now at X=58 moves Left by 8.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If

    End Sub

    '|===========================================|
    '|Habilita ou não o botão salvar             |
    '|===========================================|
    Private Sub TxtNovaSenha_LostFocus(sender As Object, e As EventArgs) Handles txtNovaSenha.LostFocus
        Valida()
    End Sub

    Private Sub TxtPergunta_LostFocus(sender As Object, e As EventArgs) Handles txtPergunta.LostFocus
        Valida()
    End Sub

    Private Sub TxtResposta_LostFocus(sender As Object, e As EventArgs) Handles txtResposta.LostFocus
        Valida()
    End Sub

    Private Sub TxtSenhaAtual_LostFocus(sender As Object, e As EventArgs) Handles txtSenhaAtual.LostFocus
        Valida()
    End Sub

    Private Sub Valida()
        ' Trim makes whitespace-only entries count as empty, so Save stays disabled until all four
        ' fields hold visible text.
        If txtNovaSenha.Text.Trim = "" Or txtPergunta.Text.Trim = "" Or txtResposta.Text.Trim = "" Or txtSenhaAtual.Text.Trim = "" Then
            BtnSalvar.Enabled = False
        Else
            BtnSalvar.Enabled = True
        End If
    End Sub

    Private Sub FrmNovaSenha_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Adiciona as perguntas secretas
        txtPergunta.Items.Clear()

        ' Items.Clear above keeps a repeated Load from duplicating these six questions.
        txtPergunta.Items.Add(New ComboTagLista("Qual é o seu time favorito?", "C1001", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome do seu Pet favorito?", "C1002", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é a sua fruta favorita?", "C1003", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome de solteira de sua mãe?", "C1004", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome da primeira empresa que você trabalhou?", "C1005", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é a marca/modelo do seu primeiro carro?", "C1006", Nothing))

        'Traduz
        Idiomas.Traduzir()
        ' Runs after the items are added so the combo translation can reach them.
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "definirnovasenha", Me)
        TraduzirXML.TraduzirTextosCombo(Idiomas._IdiomaPadrao, "definirnovasenha", Me, txtPergunta)
        themes.ThemeBotoes(BtnSalvar, False)
        themes.ThemeBotoes(BtnCancelar, False)
    End Sub

    '|===========================================|
    '|Tratamento de teclas                       |
    '|===========================================|

    Private Sub TxtSenhaAtual_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSenhaAtual.KeyDown
        ' The handlers chain the fields in the order current password, new password, question,
        ' answer, Save. The second argument is the next field and the third the previous one, with
        ' the current password's previous wrapping to the answer.
        PularCampo(e, txtNovaSenha, txtResposta)
    End Sub

    Private Sub TxtNovaSenha_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNovaSenha.KeyDown
        PularCampo(e, txtPergunta, txtSenhaAtual)
    End Sub

    Private Sub TxtPergunta_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPergunta.KeyDown
        PularCampo(e, txtResposta, txtNovaSenha)
    End Sub

    Private Sub TxtResposta_KeyDown(sender As Object, e As KeyEventArgs) Handles txtResposta.KeyDown
        PularCampo(e, BtnSalvar, txtPergunta)
    End Sub

    Private Sub BtnSalvar_Click_1(sender As Object, e As EventArgs) Handles BtnSalvar.Click
        Dim Resultado As Boolean = False
        'Valida se os campos foram preenchidos
        If lblUsuario.Text = "" Then
            ' The hidden label must already hold the user name before saving.
            TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._InformeUsuario, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            Exit Sub
        End If
        ' Unlike the new password check below, this one does not trim, so spaces alone pass here.
        If txtSenhaAtual.Text = "" Then
            TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._InformeSenha, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtSenhaAtual.Focus()
            Exit Sub
        End If
        If txtNovaSenha.Text.Trim = "" Then
            TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._InformeSenha, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtNovaSenha.Focus()
            Exit Sub
        End If
        If txtPergunta.Text = "" Then
            TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._InformePergunta, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtPergunta.Focus()
            Exit Sub
        End If
        If txtResposta.Text = "" Then
            TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._InformeResposta, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtResposta.Focus()
            Exit Sub
        End If

        lblSalvando.Visible = True 'Salvando...

        ' Only the user name and the two passwords are encrypted; the question and answer go as
        ' plain trimmed text, with the six empty strings and 0 filling the remaining parameters.
        Resultado = bancodedados.SalvarUsuario(bancodedados.Encriptacao.EncryptData(lblUsuario.Text.Trim), bancodedados.Encriptacao.EncryptData(txtSenhaAtual.Text.Trim), "", "", "", "", "", "",
                                               "definirsenha", 0, txtPergunta.Text.Trim, txtResposta.Text.Trim, bancodedados.Encriptacao.EncryptData(txtNovaSenha.Text.Trim))

        If Resultado = True Then
            ' The success message appears before the form closes.
            TelaMensagem(Me, Idiomas._Sucesso, Idiomas._Sucesso, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
            lblSalvando.Visible = False
            Me.Close()
            FrmLogin.Hide()
            FrmTelaInicial.Show()
        Else
            lblSalvando.Visible = False
            TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._OcorreuErro, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
        End If

    End Sub

    Private Sub BtnCancelar_Click_1(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        'Desabilita o login automático
        WriteIni(ArquivoINI, "Login", "Automatico", CStr(False))
        WriteIni(ArquivoINI, "Login", "Usuario", "")

        ' Disposing the tray icon before the process ends removes it from the notification area.
        FrmTelaInicial.NotifyIcon1.Dispose()
        ' Ends the whole process with exit code 1 rather than just closing this form.
        Environment.Exit(1)
    End Sub
End Class
