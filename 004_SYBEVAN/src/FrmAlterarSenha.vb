' Lets the logged-in user change their password, choose a security question and answer, and turn
' automatic login on or off in the INI file. On load, the question list is filled, the texts are
' translated, and the automatic-login state is read. Whenever any of the four fields loses focus,
' the form rechecks whether Salvar can be enabled. Saving checks each field and shows a translated
' popup for the first empty one, then passes trimmed values to bancodedados.SalvarUsuario. Option
' Compare Text makes this class's string comparisons case-insensitive.
Option Compare Text

Public Class FrmAlterarSenha
    Private storedx As Integer
    Private storedy As Integer

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Close()
    End Sub
    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        ' The label is filled from UsuarioLogado on load, so an empty label means no user is
        ' logged in.
        If lblUsuario.Text = ("") Then
            PopupShow(Global.SYBEVAN.TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._InformeUsuario, "erro64x64")
            Exit Sub
        End If
        ' Apart from the new password, these checks don't trim, so a blank-only entry gets past
        ' them and is saved as an empty string.
        If TxtSenhaAtual.Text = ("") Then
            PopupShow(Global.SYBEVAN.TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._InformeSenha, "erro64x64")
            TxtSenhaAtual.Focus()
            Exit Sub
        End If

        If TxtNovaSenha.Text.Trim = "" Then
            PopupShow(Global.SYBEVAN.TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._InformeSenha, "erro64x64")
            TxtNovaSenha.Focus()
            Exit Sub
        End If
        If txtPergunta.Text = ("") Then
            PopupShow(Global.SYBEVAN.TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._InformePergunta, "erro64x64")
            txtPergunta.Focus()
            Exit Sub
        End If
        If txtResposta.Text = ("") Then
            PopupShow(Global.SYBEVAN.TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._InformeResposta, "erro64x64")
            txtResposta.Focus()
            Exit Sub
        End If


        ' The saving label is shown before the database call and hidden in both outcomes. On
        ' success it is hidden only after the popup call returns.
        lblSalvando.Visible = True
        ' SalvarUsuario receives the "alterarsenhaatual" mode. Fields this operation does not use
        ' are passed as empty strings and 0. Every value is trimmed, so leading and trailing
        ' spaces in any field are never stored.
        If bancodedados.SalvarUsuario(lblUsuario.Text.Trim, TxtSenhaAtual.Text.Trim, "", "", "", "", "", "", "alterarsenhaatual", 0, txtPergunta.Text.Trim, txtResposta.Text.Trim, TxtNovaSenha.Text.Trim) Then
            PopupShow(Global.SYBEVAN.TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
            lblSalvando.Visible = False
            ' When the form was opened with ShowDialog, setting DialogResult closes it and reports
            ' OK to the caller. The failure branch leaves the form open so the user can retry.
            DialogResult = DialogResult.OK
        Else
            lblSalvando.Visible = False
            PopupShow(Global.SYBEVAN.TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro, "erro64x64")
        End If
    End Sub
    Private Sub TxtNovaSenha_LostFocus(sender As Object, e As EventArgs) Handles TxtNovaSenha.LostFocus
        Valida()
    End Sub
    Private Sub TxtPergunta_LostFocus(sender As Object, e As EventArgs) Handles txtPergunta.LostFocus
        Valida()
    End Sub
    Private Sub TxtResposta_LostFocus(sender As Object, e As EventArgs) Handles txtResposta.LostFocus
        Valida()
    End Sub
    Private Sub TxtSenhaAtual_LostFocus(sender As Object, e As EventArgs) Handles TxtSenhaAtual.LostFocus
        Valida()
    End Sub
    ''' <summary>
    ''' Salvar is enabled only when all four fields hold something other than blanks. This runs when
    ''' any of the four fields loses focus.
    ''' </summary>
    Private Sub Valida()
        If TxtNovaSenha.Text.Trim = "" Or
            txtPergunta.Text.Trim = "" Or
            txtResposta.Text.Trim = "" Or
            TxtSenhaAtual.Text.Trim = "" Then
            btnSalvar.Enabled = False
        Else
            btnSalvar.Enabled = True

        End If
    End Sub
    Private Sub FrmAlterarSenha_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtPergunta.Items.Clear()
        ' Each entry pairs the displayed question with a code. These Portuguese texts are the
        ' defaults before the translation below is applied.
        txtPergunta.Items.Add(New ComboTagLista("Qual é o seu time favorito?", "C1001", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome do seu Pet favorito?", "C1002", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é a sua fruta favorita?", "C1003", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome de solteira de sua mãe?", "C1004", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome da primeira empresa que você trabalhou?", "C1005", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é a marca/modelo do seu primeiro carro?", "C1006", Nothing))
        Idiomas.Traduzir()
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "definirnovasenha", Me)
        ' The combo must already hold its items when TraduzirTextosCombo runs, so the fill above
        ' has to come first.
        TraduzirXML.TraduzirTextosCombo(Idiomas._IdiomaPadrao, "definirnovasenha", Me, txtPergunta)

        ' If the key is missing, the default "False" is used. If the parsed value differs from the
        ' checkbox's current state, CheckedChanged fires during load and rewrites the Login keys.
        chkAutomaticamente.Checked = CBool(ReadIni(ArquivoINI, "Login", "Automatico", CStr(False)))

        lblUsuario.Text = UsuarioLogado
    End Sub
    Private Sub TxtSenhaAtual_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSenhaAtual.KeyDown
        ' The handlers pass fields in the order current password, new password, question, answer,
        ' Salvar. Each one hands PularCampo the control after it and the one before it; the
        ' current password's "before" wraps around to the answer field.
        PularCampo(e, TxtNovaSenha, txtResposta)
    End Sub
    Private Sub TxtNovaSenha_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtNovaSenha.KeyDown
        PularCampo(e, txtPergunta, TxtSenhaAtual)
    End Sub
    Private Sub TxtPergunta_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPergunta.KeyDown
        PularCampo(e, txtResposta, TxtNovaSenha)
    End Sub
    Private Sub TxtResposta_KeyDown(sender As Object, e As KeyEventArgs) Handles txtResposta.KeyDown
        PularCampo(e, btnSalvar, txtPergunta)
    End Sub

    Private Sub ChkAutomaticamente_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutomaticamente.CheckedChanged
        WriteIni(ArquivoINI, "Login", "Automatico", CStr(chkAutomaticamente.Checked))
        ' Usuario is stored only while automatic login is on and is cleared when it is turned off.
        ' This keeps the saved user name tied to the flag.
        If chkAutomaticamente.Checked Then
            WriteIni(ArquivoINI, "Login", "Automatico", CStr(True))
            WriteIni(ArquivoINI, "Login", "Usuario", UsuarioLogado)
        Else
            WriteIni(ArquivoINI, "Login", "Automatico", CStr(False))
            WriteIni(ArquivoINI, "Login", "Usuario", "")
        End If
    End Sub
End Class
