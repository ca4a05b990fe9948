Option Compare Text

Imports System.Data.OleDb

Public Class FrmUsuario

    ''' <summary>
    ''' Cursor position inside the panel at the moment the mouse button was pressed;
    ''' Panel2_MouseMove measures drag distance from it.
    ''' </summary>
    Private storedx As Integer
    Private storedy As Integer

    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        storedx = e.X
        storedy = e.Y
    End Sub

    ''' <summary>
    ''' Moves the form by how far the cursor has travelled from the stored press point. Pressing at
    ''' X=10 and moving to X=25 shifts the form 15 pixels right. Because the panel moves with the
    ''' form, the cursor then sits near X=10 again, so each event adds only the new movement.
    ''' </summary>
    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

    Private Sub FrmUsuario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The question list is rebuilt on every load, so reopening the form never duplicates
        ' entries. The translation calls run afterwards so they can replace the default texts of
        ' the items already added.
        txtPergunta.Items.Clear()
        txtPergunta.Items.Add(New ComboTagLista("Qual é o seu time favorito?", "C1001", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome do seu Pet favorito?", "C1002", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é a sua fruta favorita?", "C1003", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome de solteira de sua mãe?", "C1004", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é o nome da primeira empresa que você trabalhou?", "C1005", Nothing))
        txtPergunta.Items.Add(New ComboTagLista("Qual é a marca/modelo do seu primeiro carro?", "C1006", Nothing))
        Call TraduzirXML.TraduzirTextosCombo(Idiomas._IdiomaPadrao, "definirnovasenha", Me, txtPergunta)
        Call TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "loginusuario", Me)
    End Sub

    ''' <summary>
    ''' Checks the required fields in a fixed order and stops at the first empty one, focusing it.
    ''' Only after all six pass does it build the flags and save.
    ''' </summary>
    Private Sub BtnSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalvar.Click

        ' ----- VALIDAÇÕES
        If txtUsuario.Text = "" Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10045"), "erro64x64")
            txtUsuario.Focus()
            Exit Sub
        End If

        If txtSenha.Text = "" Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10048"), "erro64x64")
            txtSenha.Focus()
            Exit Sub
        End If

        If txtNome.Text = "" Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10047"), "erro64x64")
            txtNome.Focus()
            Exit Sub
        End If

        If txtEmail.Text = "" Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10046"), "erro64x64")
            txtEmail.Focus()
            Exit Sub
        End If

        If txtPergunta.Text = "" Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10049"), "erro64x64")
            txtPergunta.Focus()
            Exit Sub
        End If

        If txtResposta.Text = "" Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10050"), "erro64x64")
            txtResposta.Focus()
            Exit Sub
        End If

        ' Flags are stored as "S"/"N" strings. Timer1_Tick reads the same strings back to set the
        ' checkboxes.
        Dim criarsenha As String = "N"
        If chkDefineSenha.Checked = True Then
            criarsenha = "S"
        End If

        Dim bloqueado As String = "N"
        If ChkBloquear.Checked = True Then
            bloqueado = "S"
        End If

        lblSalvando.Visible = True
        ' Login, password and email are encrypted before saving, while name, phone, CPF/CNPJ,
        ' question and answer go in as typed. Timer1_Tick decrypts exactly those three columns
        ' when loading. CInt throws if lblCodigo does not hold a number. The lowercased lblAcao
        ' text is passed as the action.
        If bancodedados.SalvarUsuario(bancodedados.Encriptacao.EncryptData(txtUsuario.Text.Trim), bancodedados.Encriptacao.EncryptData(txtSenha.Text.Trim), txtNome.Text.Trim, bancodedados.Encriptacao.EncryptData(txtEmail.Text.Trim), TxtTelefone.Text.Trim, txtCpfCnpj.Text.Trim, criarsenha, bloqueado, lblAcao.Text.ToLower, CInt(lblCodigo.Text), txtPergunta.Text, txtResposta.Text, "") Then
            My.Forms.FrmPrefrencias.Timer1.Enabled = True
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
            lblSalvando.Visible = False
            ' Only the "novo" action closes the form after a save; otherwise the form stays open
            ' with the result set to OK.
            If lblAcao.Text = "novo" Then
                Me.Close()
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            lblSalvando.Visible = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro, "erro64x64")
        End If

    End Sub

    ''' <summary>
    ''' Loads the user whose id is in lblCodigo into the form fields. It then reapplies the field
    ''' rules and adjusts the form for the admin account.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim objConn As New OleDbConnection(bancodedados.CONNECTION_STRING)

        Dim Sql As String = ""
        Dim bloqueado As String
        Dim dr As OleDbDataReader = Nothing

        ' Disabled first so each enabling of the timer loads the record only once, even if the
        ' load fails.
        Timer1.Enabled = False

        Try
            objConn.Open()

            Sql = "SELECT * FROM usuarios WHERE id = ?"
            Dim objcmd As New OleDbCommand(Sql, objConn)
            ' OleDb binds parameters by position to the "?" markers, so the "@id" name is not used
            ' for matching; the order of Add calls is what counts.
            objcmd.Parameters.AddWithValue("@id", CInt(lblCodigo.Text))
            dr = objcmd.ExecuteReader

            Dim i As Integer = 0
            Dim criarsenha As String

            ' If no row matches, the loop never runs and the fields keep their previous contents.
            While dr.Read
                txtNome.Text = dr.Item("nome").ToString
                txtSenha.Text = bancodedados.Encriptacao.DecryptData(dr.Item("senha").ToString)
                txtUsuario.Text = bancodedados.Encriptacao.DecryptData(dr.Item("usuario").ToString)
                txtEmail.Text = bancodedados.Encriptacao.DecryptData(dr.Item("email").ToString)
                TxtTelefone.Text = dr.Item("telefone").ToString
                txtCpfCnpj.Text = dr.Item("CPFCNPJ").ToString
                txtPergunta.Text = dr.Item("pergunta").ToString
                txtResposta.Text = dr.Item("resposta").ToString
                criarsenha = dr.Item("CriarSenha").ToString
                bloqueado = dr.Item("Bloqueado").ToString
                chkDefineSenha.Checked = IIf(criarsenha = "S", True, False)
                ChkBloquear.Checked = IIf(bloqueado = "S", True, False)
            End While
            dr.Close()
            objConn.Close()

            Call Valida()

            ' Option Compare Text makes this comparison case-insensitive, so "ADMIN" also hides
            ' the block checkbox.
            If txtUsuario.Text.Trim = "admin" Then
                ChkBloquear.Visible = False
                txtSenha.Focus()
            Else
                ChkBloquear.Visible = True
                txtUsuario.Focus()
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
            Exit Sub
        Finally
            ' Runs on success and on error, so the reader and connection are released even when an
            ' exception skips the explicit Close calls. Closing an already closed OleDbConnection
            ' has no effect.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            objConn.Close()
        End Try

    End Sub

    Private Sub TxtUsuario_LostFocus(sender As Object, e As EventArgs) Handles txtUsuario.LostFocus
        If txtUsuario.Text.Trim = "" Then
            Popup.PopupShow(Idiomas._OcorreuErro, Idiomas._CamposObrigatorios, "erro64x64")
            txtUsuario.Focus()
            Exit Sub
        End If

        ' Checks whether the trimmed login is already taken, passing the record's own code along
        ' with the column name and value. The icon shows the outcome, and focus returns to the
        ' field on a clash.
        Dim usuarioexiste As Boolean = bancodedados.ExisteUsuario("usuario", txtUsuario.Text.Trim, lblCodigo.Text.Trim)
        If usuarioexiste = True Then
            picUsuario.Image = My.Resources.cancel16x16
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._JaExiste, "erro64x64")
            txtUsuario.Focus()

        Else
            txtUsuario.Width = 143
            picUsuario.Image = My.Resources.check16x16

        End If
        Call Valida()
    End Sub

    Private Sub TxtEmail_LostFocus(sender As Object, e As EventArgs) Handles txtEmail.LostFocus
        If txtEmail.Text.Trim = "" Then
            Popup.PopupShow(Idiomas._OcorreuErro, Idiomas._CamposObrigatorios, "erro64x64")
            txtEmail.Focus()
            Exit Sub
        End If

        ' Unlike the other handlers, a duplicate email leaves through Exit Sub, so Valida is not
        ' run in that case.
        Dim usuarioexiste As Boolean = bancodedados.ExisteUsuario("email", txtEmail.Text.Trim, lblCodigo.Text.Trim)
        If usuarioexiste = True Then
            Popup.PopupShow(Idiomas._OcorreuErro, Idiomas._JaExiste, "erro64x64")
            txtEmail.Focus()
            Exit Sub
        Else
            Call Valida()
        End If

    End Sub

    Private Sub TxtNome_LostFocus(sender As Object, e As EventArgs) Handles txtNome.LostFocus
        If txtNome.Text.Trim = "" Then
            Popup.PopupShow(Idiomas._OcorreuErro, Idiomas._CamposObrigatorios, "erro64x64")
            txtNome.Focus()
            Exit Sub
        End If

        ' Same duplicate check as for the login, applied to the name column. A clash is reported
        ' through TelaMensagem instead of a popup.
        Dim usuarioexiste As Boolean = bancodedados.ExisteUsuario("nome", txtNome.Text.Trim, lblCodigo.Text.Trim)
        If usuarioexiste = True Then
            picNome.Image = My.Resources.cancel16x16
            Funcoes.TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._JaExiste, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
            txtNome.Focus()
        Else
            picNome.Image = My.Resources.check16x16

        End If
        Call Valida()
    End Sub

    ''' <summary>
    ''' Only checks for blank input. The password is not checked against other records.
    ''' </summary>
    Private Sub TxtSenha_LostFocus(sender As Object, e As EventArgs) Handles txtSenha.LostFocus
        If txtSenha.Text.Trim = "" Then
            Popup.PopupShow(Idiomas._OcorreuErro, Idiomas._CamposObrigatorios, "erro64x64")
            txtSenha.Focus()
            Exit Sub
        End If

        Call Valida()
    End Sub

    ''' <summary>
    ''' Save is enabled only when login, password, name and email are all non-blank after trimming.
    ''' Phone and CPF/CNPJ are never required, and question and answer are checked only when Save is
    ''' clicked.
    ''' </summary>
    Private Sub Valida()
        If txtUsuario.Text.Trim = "" _
        Or txtSenha.Text.Trim = "" _
        Or txtNome.Text.Trim = "" _
        Or txtEmail.Text.Trim = "" Then
            btnSalvar.Enabled = False
        Else
            btnSalvar.Enabled = True
        End If

        ' Under Option Compare Text, any casing of "admin" locks the login field and its icon. The
        ' IIf result is converted back to Boolean.
        txtUsuario.Enabled = IIf(txtUsuario.Text = "admin", False, True)
        picUsuario.Enabled = txtUsuario.Enabled

        ' A name of "Administrador" locks the name field the same way.
        txtNome.Enabled = IIf(txtNome.Text = "Administrador", False, True)
        picNome.Enabled = txtNome.Enabled
        ' The admin account's set-password checkbox is locked to whatever state was loaded.
        chkDefineSenha.Enabled = IIf(txtUsuario.Text = "admin", False, True)

    End Sub

    ''' <summary>
    ''' In each KeyDown handler, the second argument to PularCampo follows the current field and the
    ''' third precedes it. The order is login, password, name, email, phone, CPF/CNPJ, then the save
    ''' button.
    ''' </summary>
    Private Sub TxtUsuario_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUsuario.KeyDown
        Funcoes.PularCampo(e, txtSenha, btnSalvar)
    End Sub

    Private Sub TxtNome_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNome.KeyDown
        Funcoes.PularCampo(e, txtEmail, txtSenha)
    End Sub

    Private Sub TxtCpfCnpj_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCpfCnpj.KeyDown
        Funcoes.PularCampo(e, btnSalvar, TxtTelefone)
    End Sub

    Private Sub TxtSenha_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSenha.KeyDown
        Funcoes.PularCampo(e, txtNome, txtUsuario)
    End Sub

    Private Sub txtEmail_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEmail.KeyDown
        Funcoes.PularCampo(e, TxtTelefone, txtNome)
    End Sub
End Class
