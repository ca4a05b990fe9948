Option Compare Text

Public Class FrmEsqueciSenha
    Private storedx As Integer
    Private storedy As Integer
    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

    ''' <summary>
    ''' Fills the question combo with six ComboTagLista items, each pairing a display question with
    ''' a code from C1001 to C1006. Clearing first keeps a repeated load from adding duplicates. The
    ''' items are added before TraduzirTextosCombo runs, so that call has entries to translate. Form
    ''' texts and combo texts are both looked up for Idiomas._IdiomaPadrao under the same
    ''' "esqueciasenha" key, and then the two buttons are styled.
    ''' </summary>
    Private Sub FrmEsqueciSenha_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtPergunta.Items.Clear()
        txtPergunta.Items.Add(New ComboTagLista("Qual é o seu time favorito?", "C1001", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome do seu Pet favorito?", "C1002", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é a sua fruta favorita?", "C1003", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome de solteira de sua mãe?", "C1004", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome da primeira empresa que você trabalhou?", "C1005", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é a marca/modelo do seu primeiro carro?", "C1006", Nothing))

        Call Idiomas.Traduzir()
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "esqueciasenha", Me)
        TraduzirXML.TraduzirTextosCombo(Idiomas._IdiomaPadrao, "esqueciasenha", Me, txtPergunta)

        themes.ThemeBotoes(BtnSalvar, False)
        themes.ThemeBotoes(BtnCancelar, False)

    End Sub
    ''' <summary>
    ''' Enables BtnSalvar only when all four fields hold non-blank text after trimming, so a field
    ''' with only spaces counts as empty. Each field's LostFocus calls this, so the button state
    ''' changes when focus leaves a field, not on every keystroke.
    ''' </summary>
    Private Sub Valida()
        If txtEmail.Text.Trim = "" Or _
           txtPergunta.Text.Trim = "" Or _
           txtResposta.Text.Trim = "" Or _
           txtUsuario.Text.Trim = "" Then

            BtnSalvar.Enabled = False
        Else
            BtnSalvar.Enabled = True
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
    End Sub

    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles BtnSalvar.Click
    End Sub

    Private Sub TxtEmail_LostFocus(sender As Object, e As EventArgs) Handles txtEmail.LostFocus
        Call Valida()
    End Sub

    Private Sub TxtPergunta_LostFocus(sender As Object, e As EventArgs) Handles txtPergunta.LostFocus
        Call Valida()
    End Sub

    Private Sub TxtResposta_LostFocus(sender As Object, e As EventArgs) Handles txtResposta.LostFocus
        Call Valida()
    End Sub

    Private Sub TxtUsuario_LostFocus(sender As Object, e As EventArgs) Handles txtUsuario.LostFocus
        Call Valida()
    End Sub

    ''' <summary>
    ''' The four KeyDown handlers pass PularCampo a forward target and a backward target. Forward
    ''' order is Usuario, Email, Pergunta, Resposta, then BtnSalvar, and backward order runs in
    ''' reverse. From Usuario, the backward target wraps to BtnSalvar.
    ''' </summary>
    Private Sub TxtUsuario_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUsuario.KeyDown
        PularCampo(e, txtEmail, BtnSalvar)
    End Sub

    Private Sub TxtEmail_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEmail.KeyDown
        PularCampo(e, txtPergunta, txtUsuario)
    End Sub

    Private Sub TxtResposta_KeyDown(sender As Object, e As KeyEventArgs) Handles txtResposta.KeyDown
        PularCampo(e, BtnSalvar, txtPergunta)
    End Sub

    Private Sub TxtPergunta_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPergunta.KeyDown
        PularCampo(e, txtResposta, txtEmail)
    End Sub

    ''' <summary>
    ''' Checks the fields in the same order as the key navigation. It stops at the first empty one,
    ''' shows an error dialog with that field's message and focuses it. These tests compare
    ''' untrimmed text, so a field of spaces passes here, unlike in Valida. Only trimmed values
    ''' reach ExisteSenhaUsuario.
    ''' </summary>
    Private Sub BtnSalvar_Click_1(sender As Object, e As EventArgs) Handles BtnSalvar.Click
        If txtUsuario.Text = "" Then
            TelaMensagem(Me, _OcorreuErro, _InformeUsuario, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtUsuario.Focus()
            Exit Sub
        End If

        If txtEmail.Text = "" Then
            TelaMensagem(Me, _OcorreuErro, _InformeEmail, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtEmail.Focus()
            Exit Sub
        End If

        If txtPergunta.Text = "" Then
            TelaMensagem(Me, _OcorreuErro, _InformePergunta, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtPergunta.Focus()
            Exit Sub
        End If

        If txtResposta.Text = "" Then
            TelaMensagem(Me, _OcorreuErro, _InformeResposta, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtResposta.Focus()
            Exit Sub
        End If

        ' lblSalvando stays visible while ExisteSenhaUsuario runs and is hidden on both outcomes.
        ' A non-empty result is shown after the _Senha label in a success dialog, and an empty
        ' string produces the generic error dialog.
        lblSalvando.Visible = True
        Dim _retorno As String = ExisteSenhaUsuario(txtUsuario.Text.Trim, txtEmail.Text.Trim, txtPergunta.Text.Trim, txtResposta.Text.Trim)
        If _retorno <> "" Then
            TelaMensagem(Me, _Sucesso, _Senha & ": " & _retorno, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
            lblSalvando.Visible = False
        Else
            lblSalvando.Visible = False
            TelaMensagem(Me, _OcorreuErro, _OcorreuErro, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without calling ExisteSenhaUsuario.
    ''' </summary>
    Private Sub BtnCancelar_Click_1(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub
End Class
